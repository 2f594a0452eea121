' Main menu form of the program. Number keys and menu items both lead to the same handlers, which
' open modal dialogs, drive the shared ftp form, or ask before exiting or restarting. On load, the
' form copies the menu captions into labels and requires two files under \Backup. It then reads
' the config file into Config and shows a logo until Timer1 has ticked twenty times. The
' fullScreen engine is switched on during load and off again in Closing.
Imports datalogic.device2005

Public Class Form1



    Private Sub btn_DataCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DoDataCapture(True)
    End Sub

    Private Sub btn_Oppslag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DoDataCapture(False)
    End Sub


    Private Sub btn_SeDatacapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowAllDataRegistered()
    End Sub

    Private Sub btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ExitProgram()
    End Sub

    Private Sub btn_Kommunikation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        StartCommunication()
    End Sub

    ''' <summary>
    ''' Opens DataCapture modally with the given flag. True comes from the capture menu and key 1,
    ''' False from the browse menu and key 3. The dialog is disposed explicitly because a form shown
    ''' with ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub DoDataCapture(ByVal b As Boolean)
        Dim frm As DataCapture
        frm = New DataCapture(b)
        frm.ShowDialog()
        frm.Dispose()
        BringToFront()
    End Sub

    ''' <summary>
    ''' Only a Yes answer closes the form, which raises Closing and so turns full screen off. No
    ''' leaves the menu running.
    ''' </summary>
    Private Sub ExitProgram()
        Dim m As DialogResult
        m = MessageBox.Show("Vil du avslutte?", "Bekreft avslutt", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If m = DialogResult.Yes Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' On Yes, creates a device object and calls ResetTerm(False). On No, nothing happens.
    ''' </summary>
    Private Sub Restart()
        Dim m As DialogResult
        m = MessageBox.Show("Vil du omstarte?", "Bekreft omstart", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If m = DialogResult.Yes Then
            Dim term As datalogic.device.Device = New datalogic.device.Device()
            term.ResetTerm(False)
        End If
    End Sub

    ''' <summary>
    ''' Same modal open-then-dispose pattern as DoDataCapture, but it gives focus back with Focus
    ''' instead of BringToFront.
    ''' </summary>
    Private Sub ShowAllDataRegistered()
        Dim frm As ShowAllDataRegistered
        frm = New ShowAllDataRegistered
        frm.ShowDialog()
        frm.Dispose()
        Focus()

    End Sub

    Private Sub StartCommunication()
        ' Process.Start does not wait for the launched program, so the SlettData dialog opens
        ' while it is still running.
        Process.Start("\windows\repllog.exe", "")
        Dim frm As SlettData
        frm = New SlettData
        frm.ShowDialog()
        frm.Dispose()
        Focus()



    End Sub

    ''' <summary>
    ''' fullScreen is shared by Load and Closing. logotimer counts Timer1 ticks. Config holds the
    ''' whole text of config.txt and stays Nothing if reading fails.
    ''' </summary>
    Dim fullScreen As New FSEngine
    Dim logotimer As Short
    Public Config As String

    ''' <summary>
    ''' Keys 1 to 6 map to the menu handlers in menu order. Escape and 7 both go to exit, so
    ''' keyboard and menu use one code path.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.D1 Then
            miDataCapture_Click(sender, e)
        ElseIf e.KeyCode = Keys.D2 Then
            miViewDataCapture_Click(sender, e)
        ElseIf e.KeyCode = Keys.D3 Then
            miBrowse_Click(sender, e)
        ElseIf e.KeyCode = Keys.D4 Then
            miCommunication_Click(sender, e)
        ElseIf e.KeyCode = Keys.D5 Then
            miRestart_Click(sender, e)
        ElseIf e.KeyCode = Keys.D6 Then
            miFtp_Click(sender, e)
        ElseIf e.KeyCode = Keys.Escape Or e.KeyCode = Keys.D7 Then
            miExit_Click(sender, e)
        End If

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        logotimer = 0
        ' Labels mirror the menu captions, so renaming a menu item also renames its label.
        Label1.Text = miDataCapture.Text
        Label2.Text = miViewDataCapture.Text
        Label3.Text = miBrowse.Text
        Label4.Text = miCommunication.Text
        Label5.Text = miRestart.Text
        Label6.Text = miFtp.Text
        Label7.Text = miExit.Text
        Me.Visible = True
        fullScreen.InitFullScreen()
        ' A missing file closes the form, and Exit Sub skips the rest of Load. In that case full
        ' screen is never turned on, Config is not read, and the timer never starts.
        If Not System.IO.File.Exists("\Backup\Dorterix\Vare.txt") Then
            MessageBox.Show("Vare.txt ikke fundet. Programmet lukker", "Fil ikke fundet", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Me.Close()
            Me.Dispose()
            Exit Sub
        Else
            fullScreen.DoFullScreen(True)

        End If
        ' This check runs only once Vare.txt was found and full screen was switched on, so closing
        ' here still turns it off in Closing.
        If Not System.IO.File.Exists("\backup\dorterix\config.txt") Then
            MessageBox.Show("Config.txt ikke fundet. Programmet lukker", "Fil ikke fundet", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Me.Close()
            Me.Dispose()
            Exit Sub
        Else
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader("\backup\dorterix\config.txt")
            ' Any read error is swallowed, leaving Config as Nothing. Finally closes the reader on
            ' both paths.
            Try
                Config = sr.ReadToEnd()

            Catch ex As Exception

            Finally
                sr.Close()
            End Try

        End If
        ' The logo is placed at the origin with the form's size, so it covers the whole menu until
        ' Timer1 hides it.
        picLogo.Top = 0
        picLogo.Left = 0
        picLogo.Size = Me.Size
        Timer1.Enabled = True

    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Undoes the DoFullScreen(True) made in Load.
        fullScreen.DoFullScreen(False)
    End Sub

    Private Sub miDataCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDataCapture.Click
        DoDataCapture(True)
    End Sub

    Private Sub miViewDataCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miViewDataCapture.Click
        ShowAllDataRegistered()
    End Sub

    Private Sub miBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miBrowse.Click
        DoDataCapture(False)
    End Sub

    Private Sub miRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miRestart.Click
        Restart()
    End Sub

    Private Sub miExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExit.Click
        ExitProgram()
    End Sub

    Private Sub miCommunication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCommunication.Click
        ' The GUI is disabled before the form is shown. Refresh repaints it before Synchronize
        ' runs.
        ftp.DisableGUI()
        ftp.Show()
        ftp.Refresh()
        ftp.Synchronize()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

    End Sub

    Private Sub miFtp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFtp.Click
        ' Uses the same ftp form as miCommunication_Click, but with its GUI enabled and without
        ' calling Synchronize.
        ftp.EnableGUI()
        ftp.Show()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        logotimer += 1
        ' Ticks 1 to 19 only count up. Tick 20 stops the timer and hides the logo, and because the
        ' timer is stopped, no further ticks arrive.
        If logotimer >= 20 Then
            Timer1.Enabled = False
            picLogo.Visible = False
        End If
    End Sub

    Private Sub picLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picLogo.Click
    End Sub

    Private Sub Label1_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.ParentChanged

    End Sub

    Private Sub Label7_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label7.ParentChanged

    End Sub

End Class
