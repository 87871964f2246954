<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class testconnect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.lblJmeno = New System.Windows.Forms.Label()
        Me.txtJmeno = New System.Windows.Forms.TextBox()
        Me.lblHeslo = New System.Windows.Forms.Label()
        Me.txtHeslo = New System.Windows.Forms.TextBox()
        Me.lblStav = New System.Windows.Forms.Label()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.btnZrusit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblServer
        '
        Me.lblServer.Location = New System.Drawing.Point(12, 15)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(90, 13)
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(108, 12)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(260, 20)
        Me.txtServer.TabIndex = 0
        '
        'lblJmeno
        '
        Me.lblJmeno.Location = New System.Drawing.Point(12, 41)
        Me.lblJmeno.Name = "lblJmeno"
        Me.lblJmeno.Size = New System.Drawing.Size(90, 13)
        '
        'txtJmeno
        '
        Me.txtJmeno.Location = New System.Drawing.Point(108, 38)
        Me.txtJmeno.Name = "txtJmeno"
        Me.txtJmeno.Size = New System.Drawing.Size(260, 20)
        Me.txtJmeno.TabIndex = 1
        '
        'lblHeslo
        '
        Me.lblHeslo.Location = New System.Drawing.Point(12, 67)
        Me.lblHeslo.Name = "lblHeslo"
        Me.lblHeslo.Size = New System.Drawing.Size(90, 13)
        '
        'txtHeslo
        '
        Me.txtHeslo.Location = New System.Drawing.Point(108, 64)
        Me.txtHeslo.Name = "txtHeslo"
        Me.txtHeslo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtHeslo.Size = New System.Drawing.Size(260, 20)
        Me.txtHeslo.TabIndex = 2
        '
        'lblStav
        '
        Me.lblStav.ForeColor = System.Drawing.Color.Firebrick
        Me.lblStav.Location = New System.Drawing.Point(12, 92)
        Me.lblStav.Name = "lblStav"
        Me.lblStav.Size = New System.Drawing.Size(356, 30)
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(142, 128)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(120, 25)
        Me.btnTest.TabIndex = 3
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'btnZrusit
        '
        Me.btnZrusit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnZrusit.Location = New System.Drawing.Point(268, 128)
        Me.btnZrusit.Name = "btnZrusit"
        Me.btnZrusit.Size = New System.Drawing.Size(100, 25)
        Me.btnZrusit.TabIndex = 4
        Me.btnZrusit.UseVisualStyleBackColor = True
        '
        'testconnect
        '
        Me.AcceptButton = Me.btnTest
        Me.CancelButton = Me.btnZrusit
        Me.ClientSize = New System.Drawing.Size(380, 165)
        Me.Controls.Add(Me.lblServer)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.lblJmeno)
        Me.Controls.Add(Me.txtJmeno)
        Me.Controls.Add(Me.lblHeslo)
        Me.Controls.Add(Me.txtHeslo)
        Me.Controls.Add(Me.lblStav)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.btnZrusit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "testconnect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents lblJmeno As System.Windows.Forms.Label
    Friend WithEvents txtJmeno As System.Windows.Forms.TextBox
    Friend WithEvents lblHeslo As System.Windows.Forms.Label
    Friend WithEvents txtHeslo As System.Windows.Forms.TextBox
    Friend WithEvents lblStav As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnZrusit As System.Windows.Forms.Button
End Class
