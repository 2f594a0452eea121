<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ftp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.lblFtpPassword = New System.Windows.Forms.Label
        Me.lblPort = New System.Windows.Forms.Label
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.lblServer = New System.Windows.Forms.Label
        Me.lblFtpUserName = New System.Windows.Forms.Label
        Me.txtStatus = New System.Windows.Forms.Label
        Me.txtUserName = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.progressBar = New System.Windows.Forms.ProgressBar
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.Text = "Funksjoner"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Synkroniser"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "Avslutt"
        '
        'lblFtpPassword
        '
        Me.lblFtpPassword.Location = New System.Drawing.Point(2, 121)
        Me.lblFtpPassword.Name = "lblFtpPassword"
        Me.lblFtpPassword.Size = New System.Drawing.Size(70, 18)
        Me.lblFtpPassword.Text = "Passord"
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(2, 63)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(42, 22)
        Me.lblPort.Text = "Port"
        '
        'txtServer
        '
        Me.txtServer.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtServer.Location = New System.Drawing.Point(82, 33)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(154, 27)
        Me.txtServer.TabIndex = 0
        '
        'lblServer
        '
        Me.lblServer.Location = New System.Drawing.Point(2, 37)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(63, 20)
        Me.lblServer.Text = "Server"
        '
        'lblFtpUserName
        '
        Me.lblFtpUserName.Location = New System.Drawing.Point(2, 93)
        Me.lblFtpUserName.Name = "lblFtpUserName"
        Me.lblFtpUserName.Size = New System.Drawing.Size(59, 18)
        Me.lblFtpUserName.Text = "Bruker"
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(3, 178)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.Size = New System.Drawing.Size(230, 51)
        Me.txtStatus.Text = "Frakoblet"
        '
        'txtUserName
        '
        Me.txtUserName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtUserName.Location = New System.Drawing.Point(82, 89)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(154, 27)
        Me.txtUserName.TabIndex = 2
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtPassword.Location = New System.Drawing.Point(82, 117)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(155, 27)
        Me.txtPassword.TabIndex = 3
        '
        'txtPort
        '
        Me.txtPort.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtPort.Location = New System.Drawing.Point(82, 61)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(33, 27)
        Me.txtPort.TabIndex = 1
        Me.txtPort.Text = "21"
        '
        'progressBar
        '
        Me.progressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.progressBar.Location = New System.Drawing.Point(3, 238)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(229, 15)
        Me.progressBar.Visible = False
        '
        'txtFolder
        '
        Me.txtFolder.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular)
        Me.txtFolder.Location = New System.Drawing.Point(82, 145)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(154, 27)
        Me.txtFolder.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 149)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 22)
        Me.Label1.Text = "Mappe"
        '
        'ftp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(131.0!, 131.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.progressBar)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.lblFtpPassword)
        Me.Controls.Add(Me.lblPort)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.lblServer)
        Me.Controls.Add(Me.lblFtpUserName)
        Me.KeyPreview = True
        Me.Menu = Me.mainMenu1
        Me.Name = "ftp"
        Me.Text = "ftp"
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents lblFtpPassword As System.Windows.Forms.Label
    Private WithEvents lblPort As System.Windows.Forms.Label
    Private WithEvents txtServer As System.Windows.Forms.TextBox
    Private WithEvents lblServer As System.Windows.Forms.Label
    Private WithEvents lblFtpUserName As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Private WithEvents txtStatus As System.Windows.Forms.Label
    Private WithEvents txtUserName As System.Windows.Forms.TextBox
    Private WithEvents txtPassword As System.Windows.Forms.TextBox
    Private WithEvents txtPort As System.Windows.Forms.TextBox
    Private WithEvents progressBar As System.Windows.Forms.ProgressBar
    Private WithEvents txtFolder As System.Windows.Forms.TextBox
    Private WithEvents Label1 As System.Windows.Forms.Label
End Class
