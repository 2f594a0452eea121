''' <summary>
''' Form that deletes the data file shown by ShowAllDataRegistered after a Yes/No confirmation.
''' Deletion starts from a menu item or the 1 key, and the form closes through a second menu item or
''' the 2 and Escape keys.
''' </summary>
Public Class SlettData

    Private Sub btn_Slet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Uses the same confirmation path as the menu item and the 1 key.
        DoConfirmDeleteData()
    End Sub
    Public Sub DoConfirmDeleteData()
        Dim result As DialogResult
        ' Button2, which is No, is the default, so pressing Enter declines the deletion.
        result = MessageBox.Show("Slette datafilen?", "Slett data", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If (result = DialogResult.Yes) Then
            DoDeleteData()
        End If
    End Sub
    Public Sub DoDeleteData()
        'Slett data
        Try
            Dim file As String = "\Backup\Dorterix\" + "Data.txt"
            ' File.Delete does not throw when the file is absent, so the success message also
            ' appears when there was nothing to delete. Any other error is shown instead.
            System.IO.File.Delete(file)
            MessageBox.Show("Datafilen er slettet")
        Catch ex As Exception
            MessageBox.Show("Datafilen ble ikke slettet: " & ex.Message)
        End Try
    End Sub

    Private Sub btn_hovedmeny_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub FormOnKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.D1) Then
            ' The 1 key goes through the same confirmation as the menu item; Handled is left unset
            ' on this path.
            miDeleteData_Click(sender, e)
            Return
        End If
        If (e.KeyCode = Keys.D2 Or e.KeyCode = Keys.Escape) Then
            miExit_Click(sender, e)
            e.Handled = True
            Return
        End If
    End Sub

    Private Sub miDeleteData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDeleteData.Click
        DoConfirmDeleteData()
    End Sub

    Private Sub miExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miExit.Click
        Me.Close()
    End Sub

    Private Sub SlettData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'En teit vei å vise synlige hjelpetekster på.
        lblMenuItem1.Text = miDeleteData.Text
        lblMenuItem2.Text = miExit.Text
    End Sub
End Class
