' Moves two text files between a local backup folder and a remote FTP folder from a Windows Forms
' window, using the login fields on the form. Synchronize connects if needed, downloads Vare.txt
' from the remote folder into the local folder and deletes it remotely, then uploads the local
' Data.txt into the remote folder and deletes it locally, disconnecting at the end. Connect copies
' server, port, user, password and folder from the text boxes into the shared login settings,
' which Load fills from the stored configuration and Deactivate hands back to SaveConfig. Transfer
' progress arrives as client events and is marshalled onto the form's thread to move the progress
' bar. Disabled text boxes mark a mode in which a key press re-enables them and hides the form.
Imports Atp.Net
Imports Atp.IO
Imports System.IO
Imports System.Runtime.InteropServices


Partial Class ftp
    ''' <summary>
    ''' Declared WithEvents so client_Progress can handle its Progress event; one connection is
    ''' shared by every transfer and delete in the form.
    ''' </summary>
    Private WithEvents client As New Atp.Net.Ftp
    ''' <summary>
    ''' Filled by Load from LoadConfig, overwritten from the text boxes on each Connect, and passed
    ''' to SaveConfig on Deactivate, so text box edits not yet used by a Connect are not part of
    ''' what is saved. SecurityMode is never set from the form and keeps its loaded value.
    ''' </summary>
    Private _info As FtpSamples.LoginInfo

    Private ReadOnly _exception As Boolean
    ''' <summary>
    ''' Set at the start of Synchronize and cleared in its Finally block; the early return happens
    ''' before the Try, so a rejected call leaves it set for the running synchronization.
    ''' </summary>
    Private _synchronizing As Boolean

#Region "Disable & Enable GUI"
    ''' <summary>
    ''' The enabled state of txtServer doubles as the mode flag: Synchronize and ftp_KeyDown check
    ''' only that box, not the other four.
    ''' </summary>
    Sub EnableGUI()
        txtServer.Enabled = True
        txtUserName.Enabled = True
        txtFolder.Enabled = True
        txtPassword.Enabled = True
        txtPort.Enabled = True
    End Sub

    Sub DisableGUI()
        txtServer.Enabled = False
        txtUserName.Enabled = False
        txtFolder.Enabled = False
        txtPassword.Enabled = False
        txtPort.Enabled = False
    End Sub
#End Region

    ''' <summary>
    ''' Downloads Vare.txt, then uploads the local Data.txt. The remote file is deleted only after a
    ''' successful download, and the local file only after a successful upload. The helpers report
    ''' their own errors and return False without throwing, so this still returns True in that case.
    ''' A call made while a synchronization runs (a tap let in by the progress updates' DoEvents)
    ''' returns False at once, so it cannot start a transfer on the busy connection.
    ''' </summary>
    Public Function Synchronize() As Object
        Dim fileName As String

        If _synchronizing Then Return False
        _synchronizing = True
        'Download article file
        Try
            ' Remote path is the folder text plus "/Vare.txt", so folder "data" gives
            ' "data/Vare.txt" and an empty folder gives "/Vare.txt".
            fileName = txtFolder.Text + "/Vare.txt"
            If client.IsConnected = False Then
                Connect()
            End If

            If client.FileExists(fileName) Then
                If DownloadFile(fileName) Then
                    DeleteFile(fileName)
                End If
            End If

            'Upload data file if any
            fileName = "\Backup\Dorterix\Data.txt"
            ' Upload runs even when the download step was skipped or failed, reconnecting if the
            ' download path left the client disconnected.
            If System.IO.File.Exists(fileName) Then
                If client.IsConnected = False Then
                    Connect()
                End If
                ' The remote directory is the folder text as typed; UploadFile joins it with the
                ' local file name, so the upload lands at that folder plus "/Data.txt".
                If UploadFile(fileName, txtFolder.Text) Then
                    System.IO.File.Delete(fileName)
                End If
            End If

            'If all succeded, disconnect
            If client.IsConnected = True Then
                client.Disconnect()
                txtStatus.Text = "Fullført. Frakoblet."
                txtStatus.Refresh()
            End If

            'If not in GUI mode
            If txtServer.Enabled = False Then
                ' Chr(13) starts a new line in the status text; the prompt asks for the key press
                ' that ftp_KeyDown turns into re-enabling the controls and hiding the form.
                txtStatus.Text = txtStatus.Text + Chr(13) + "Trykk en tast"
            End If

            Return True
        Catch exp As System.Exception
            txtStatus.Text = ("Feil: " & exp.Message)
            txtStatus.Refresh()
            ' Only exceptions thrown here reach this block, such as Connect or FileExists failing;
            ' the connection is dropped so the next call starts with a fresh Connect.
            If client.IsConnected = True Then
                client.Disconnect()
            End If
            Return False
        Finally
            _synchronizing = False
        End Try
    End Function

    'Connect
    Private Function Connect() As Boolean
        Dim port As Integer
        progressBar.Value = 0

        Try
            port = Integer.Parse(txtPort.Text)
        Catch exp As System.Exception
            FtpSamples.Util.ShowError(exp, "Invalid Port")
            Return False
        End Try

        If port < 0 Or port > 65535 Then
            MessageBox.Show("Invalid port number", "Error", _
                System.Windows.Forms.MessageBoxButtons.OK, _
                System.Windows.Forms.MessageBoxIcon.Error, _
                System.Windows.Forms.MessageBoxDefaultButton.Button1)
            Return False
        End If

        If txtServer.Text.Length = 0 Then
            MessageBox.Show("Server må fylles ut", "Feil", _
                System.Windows.Forms.MessageBoxButtons.OK, _
                System.Windows.Forms.MessageBoxIcon.Error, _
                System.Windows.Forms.MessageBoxDefaultButton.Button1)
            Return False
        End If

        'Connect
        txtStatus.Text = "Kobler til " & txtServer.Text & " ..."
        ' Refresh repaints the status box at once, since the caller keeps the UI thread busy until
        ' the connection finishes.
        txtStatus.Refresh()
        _info.FtpServer = txtServer.Text
        _info.FtpPort = Integer.Parse(txtPort.Text)
        _info.UserName = txtUserName.Text
        _info.Password = txtPassword.Text
        _info.Folder = txtFolder.Text
        Try
            ' A failure in either Connect or Authenticate lands in the catch, which disconnects so
            ' a half-open session is not reused by the next IsConnected check.
            client.Connect(_info.FtpServer, _info.FtpPort, _info.SecurityMode)
            client.Authenticate(_info.UserName, _info.Password)
            txtStatus.Text = "Tilkoblet"
            txtStatus.Refresh()
            Return True
        Catch exp As System.Exception
            client.Disconnect()
            txtStatus.Text = "Frakoblet"
            txtStatus.Refresh()
            FtpSamples.Util.ShowError(exp)
            Return False
        End Try
    End Function

    'Download
    Private Function DownloadFile(ByVal RemoteFile As String) As Boolean
        Try
            txtStatus.Text = "Laster ned " + RemoteFile + "..."
            txtStatus.Refresh()
            progressBar.Value = 0
            progressBar.Visible = True
            progressBar.Refresh()

            ' Local target folder; Vare.txt is saved there under the name GetRemoteFileName
            ' returns for the remote path.
            Dim folder As String = "/backup/dorterix/"

            client.DownloadFile(RemoteFile, Path.Combine(folder, FileSystemPath.GetRemoteFileName(RemoteFile)))
            progressBar.Visible = False
            Return True
        Catch exp As System.Exception
            FtpSamples.Util.ShowError(exp)
            progressBar.Visible = False
            Return False
        End Try
    End Function

    'Upload
    Private Function UploadFile(ByVal LocalFile As String, ByVal RemoteDir As String) As Boolean
        Dim result As System.Windows.Forms.DialogResult
        ' Remote target is RemoteDir joined with the local file's name, e.g. "data" and a local
        ' Data.txt give "data/Data.txt".
        Dim fullFileName As String = FileSystemPath.Combine(RemoteDir, Path.GetFileName(LocalFile))

        Try

            'See if file already exists
            If client.FileExists(fullFileName) = True Then
                result = MessageBox.Show("Filen " & fullFileName & " finnes. Vil du ta kopi av den som eksister og overføre likevel?", _
                    "Fortsette?", _
                    System.Windows.Forms.MessageBoxButtons.YesNo, _
                    System.Windows.Forms.MessageBoxIcon.Question, _
                    System.Windows.Forms.MessageBoxDefaultButton.Button2)

                If result = System.Windows.Forms.DialogResult.No Then
                    ' Throwing sends the refusal through the same catch as transfer errors, so the
                    ' user sees it and the caller keeps the local file.
                    Throw New Exception("Avbrutt av bruker")
                Else

                    'Rename the original file to avoid overwriting as this
                    'overwrites silently
                    client.Rename(fullFileName, _
                    fullFileName + _
                    System.DateTime.Now.Year.ToString() + _
                    System.DateTime.Now.Month.ToString() + _
                    System.DateTime.Now.Day.ToString() + _
                    System.DateTime.Now.Hour.ToString() + _
                    System.DateTime.Now.Minute.ToString() + _
                    System.DateTime.Now.Second.ToString() + _
                    ".bak")
                End If


            End If

            txtStatus.Text = "Laster opp " & LocalFile & "..."
            txtStatus.Refresh()
            progressBar.Value = 0
            progressBar.Visible = True
            progressBar.Refresh()
            Dim length As Long
            ' The stream is opened only to read the length and closed before the upload, so the
            ' client can open the same file itself.
            Dim file As System.IO.FileStream = New System.IO.FileStream(LocalFile, IO.FileMode.Open)
            Try
                length = file.Length
            Finally
                file.Close()
                file = Nothing
            End Try
            Dim bytes As Long = client.UploadFile(LocalFile, fullFileName)
            ' The byte count returned by the client must match the local length; a mismatch throws
            ' into the catch below, so Synchronize does not delete Data.txt.
            If bytes <> length Then
                Throw New Exception("Antall bytes overført stemmer ikke. Prøv igjen.")
            End If
            progressBar.Visible = False
            Return True
        Catch exp As System.Exception
            FtpSamples.Util.ShowError(exp)
            progressBar.Visible = False
            Return False
        End Try
    End Function

#Region "Progress"
    Private Sub client_Progress(ByVal sender As Object, _
    ByVal e As Atp.IO.FileSystemProgressEventArgs) Handles client.Progress
        ' Invoke runs Progress on the thread that owns the form and waits for it, because the
        ' controls it changes may only be touched from that thread.
        Me.Invoke(New EventHandler(Of FileSystemProgressEventArgs) _
            (AddressOf Progress), New Object() {sender, e})
    End Sub

    Private Sub Progress(ByVal sender As Object, _
    ByVal e As Atp.IO.FileSystemProgressEventArgs)
        Select Case e.State
            Case TransferState.Reading
                ' Fix truncates the percentage toward zero, so 57.8 shows as 57; DoEvents then
                ' lets the form repaint and handle input during the blocking transfer.
                progressBar.Value = Fix(e.Percentage)
                Application.DoEvents()
            Case TransferState.Writing
                progressBar.Value = Fix(e.Percentage)
                Application.DoEvents()
        End Select
    End Sub
#End Region

#Region "Operations on RemoteFile"
    ''' <summary>
    ''' Synchronize ignores the result, so a failed delete leaves Vare.txt on the server and a later
    ''' Synchronize downloads it again.
    ''' </summary>
    Private Function DeleteFile(ByVal RemoteFile As String) As Boolean
        Try
            client.DeleteFile(RemoteFile)
            Return True
        Catch exp As System.Exception
            FtpSamples.Util.ShowError(exp)
            Return False
        End Try
    End Function
#End Region

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Me.Hide()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click

        ' The True or False result is discarded; errors have already been shown in the status box
        ' or a message.
        Synchronize()

    End Sub

    Private Sub ftp_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Clears the previous run's status each time the form becomes active.
        txtStatus.Text = ""

    End Sub

    Private Sub ftp_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

    End Sub

    Private Sub ftp_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Runs whenever the form loses focus, including when it is hidden by the menu or a key
        ' press.
        _info.SaveConfig()
    End Sub

    Private Sub ftp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Acts only in the disabled mode; with the controls enabled, key presses do nothing here.
        If txtServer.Enabled = False Then
            EnableGUI()
            Me.Hide()
        End If
    End Sub

    Private Sub ftp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The text boxes start from the stored settings; the port is shown as its decimal text so
        ' Connect can parse it back.
        _info = FtpSamples.LoginInfo.LoadConfig()

        txtServer.Text = _info.FtpServer
        txtPort.Text = _info.FtpPort.ToString()
        txtUserName.Text = _info.UserName
        txtPassword.Text = _info.Password
        txtFolder.Text = _info.Folder

    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

    End Sub

    Private Sub txtServer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtServer.TextChanged

    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserName.TextChanged

    End Sub

    Private Sub txtStatus_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStatus.ParentChanged

    End Sub

    Private Sub txtFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolder.TextChanged

    End Sub
End Class
