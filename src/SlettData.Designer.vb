<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SlettData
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.miDeleteData = New System.Windows.Forms.MenuItem
        Me.miExit = New System.Windows.Forms.MenuItem
        Me.lblMenuItem2 = New System.Windows.Forms.Label
        Me.lblMenuItem1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 29)
        Me.Label1.Text = "Vedlikeholde Data"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.miDeleteData)
        Me.MenuItem1.MenuItems.Add(Me.miExit)
        Me.MenuItem1.Text = "Meny"
        '
        'miDeleteData
        '
        Me.miDeleteData.Text = "1. Slett data"
        '
        'miExit
        '
        Me.miExit.Text = "2. Til hovedmeny"
        '
        'lblMenuItem2
        '
        Me.lblMenuItem2.Font = New System.Drawing.Font("Segoe Condensed", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblMenuItem2.Location = New System.Drawing.Point(3, 61)
        Me.lblMenuItem2.Name = "lblMenuItem2"
        Me.lblMenuItem2.Size = New System.Drawing.Size(152, 22)
        Me.lblMenuItem2.Text = "lblMenuItem2"
        '
        'lblMenuItem1
        '
        Me.lblMenuItem1.Font = New System.Drawing.Font("Segoe Condensed", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblMenuItem1.Location = New System.Drawing.Point(3, 39)
        Me.lblMenuItem1.Name = "lblMenuItem1"
        Me.lblMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.lblMenuItem1.Text = "lblMenuItem1"
        '
        'SlettData
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(176, 180)
        Me.Controls.Add(Me.lblMenuItem2)
        Me.Controls.Add(Me.lblMenuItem1)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.MainMenu1
        Me.Name = "SlettData"
        Me.Text = "SlettData"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents miDeleteData As System.Windows.Forms.MenuItem
    Friend WithEvents miExit As System.Windows.Forms.MenuItem
    Friend WithEvents lblMenuItem2 As System.Windows.Forms.Label
    Friend WithEvents lblMenuItem1 As System.Windows.Forms.Label
End Class
