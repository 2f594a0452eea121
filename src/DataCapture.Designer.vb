<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataCapture
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtBox_Varenummer = New System.Windows.Forms.TextBox
        Me.lbl_Varebeskrivelse = New System.Windows.Forms.Label
        Me.lbl_Pris = New System.Windows.Forms.Label
        Me.lbl_Antall = New System.Windows.Forms.Label
        Me.txtBox_Antall = New System.Windows.Forms.TextBox
        Me.lbl_Meldinger = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.miAntall1 = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe Condensed", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(4, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(183, 27)
        Me.Label2.Text = "Varenummer:"
        '
        'txtBox_Varenummer
        '
        Me.txtBox_Varenummer.Font = New System.Drawing.Font("Segoe Condensed", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtBox_Varenummer.Location = New System.Drawing.Point(4, 57)
        Me.txtBox_Varenummer.Name = "txtBox_Varenummer"
        Me.txtBox_Varenummer.Size = New System.Drawing.Size(231, 34)
        Me.txtBox_Varenummer.TabIndex = 0
        '
        'lbl_Varebeskrivelse
        '
        Me.lbl_Varebeskrivelse.Font = New System.Drawing.Font("Segoe Condensed", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Varebeskrivelse.Location = New System.Drawing.Point(4, 94)
        Me.lbl_Varebeskrivelse.Name = "lbl_Varebeskrivelse"
        Me.lbl_Varebeskrivelse.Size = New System.Drawing.Size(231, 52)
        Me.lbl_Varebeskrivelse.Text = "<Varenavn>"
        '
        'lbl_Pris
        '
        Me.lbl_Pris.Font = New System.Drawing.Font("Segoe Condensed", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Pris.Location = New System.Drawing.Point(3, 140)
        Me.lbl_Pris.Name = "lbl_Pris"
        Me.lbl_Pris.Size = New System.Drawing.Size(231, 32)
        Me.lbl_Pris.Text = "<Pris>"
        '
        'lbl_Antall
        '
        Me.lbl_Antall.Font = New System.Drawing.Font("Segoe Condensed", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Antall.Location = New System.Drawing.Point(4, 193)
        Me.lbl_Antall.Name = "lbl_Antall"
        Me.lbl_Antall.Size = New System.Drawing.Size(74, 36)
        Me.lbl_Antall.Text = "Antall:"
        '
        'txtBox_Antall
        '
        Me.txtBox_Antall.Font = New System.Drawing.Font("Segoe Condensed", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtBox_Antall.Location = New System.Drawing.Point(84, 193)
        Me.txtBox_Antall.Name = "txtBox_Antall"
        Me.txtBox_Antall.Size = New System.Drawing.Size(150, 34)
        Me.txtBox_Antall.TabIndex = 1
        '
        'lbl_Meldinger
        '
        Me.lbl_Meldinger.Font = New System.Drawing.Font("Segoe Condensed", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Meldinger.Location = New System.Drawing.Point(3, 240)
        Me.lbl_Meldinger.Name = "lbl_Meldinger"
        Me.lbl_Meldinger.Size = New System.Drawing.Size(231, 33)
        Me.lbl_Meldinger.Text = "<Meldinger>"
        Me.lbl_Meldinger.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.miAntall1)
        Me.MenuItem1.Text = "Meny"
        '
        'miAntall1
        '
        Me.miAntall1.Text = "Bruk Antall=1"
        '
        'DataCapture
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.lbl_Meldinger)
        Me.Controls.Add(Me.txtBox_Antall)
        Me.Controls.Add(Me.lbl_Antall)
        Me.Controls.Add(Me.lbl_Pris)
        Me.Controls.Add(Me.lbl_Varebeskrivelse)
        Me.Controls.Add(Me.txtBox_Varenummer)
        Me.Controls.Add(Me.Label2)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.Name = "DataCapture"
        Me.Text = "Datafangst"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtBox_Varenummer As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Varebeskrivelse As System.Windows.Forms.Label
    Friend WithEvents lbl_Pris As System.Windows.Forms.Label
    Friend WithEvents lbl_Antall As System.Windows.Forms.Label
    Friend WithEvents txtBox_Antall As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Meldinger As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents miAntall1 As System.Windows.Forms.MenuItem

End Class
