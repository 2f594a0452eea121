' Form that lists the entries of a comma-separated data file in a two-column ListView, loading it
' when the form opens and closing on F8 or Escape.
Imports System.IO

Public Class ShowAllDataRegistered

    Private Sub ShowAllDataRegistered_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadData()
        ' Focus goes to the list so that its KeyUp, handled below, receives the closing keys.
        ListView1.Focus()
    End Sub

    Private Sub FormOnKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyUp, MyBase.KeyUp
        If (e.KeyCode = Keys.F8 Or e.KeyCode = Keys.Escape) Then
            Me.Close()
        End If
        ' Every key released on the list or the form is marked handled, not only the closing keys.
        e.Handled = True
    End Sub

    Private Sub LoadData()
        ' A rooted path without a drive letter; SlettData deletes this same file.
        Dim file As String = "\Backup\Dorterix\" + "Data.txt"
        Dim vfs As FileStream
        Dim sr As StreamReader
        Dim s As String
        Dim item As ListViewItem
        Dim li As ListViewItem.ListViewSubItem

        ' When the file is missing, a single placeholder row with an empty second column is shown
        ' instead.
        If Not System.IO.File.Exists(file) Then
            item = New ListViewItem()
            ListView1.Items.Clear()
            item.SubItems(0).Text = "Ingen data"
            li = New ListViewItem.ListViewSubItem
            li.Text = ""
            item.SubItems.Add(li)
            ListView1.Items.Add(item)
        Else

            vfs = New FileStream(file, IO.FileMode.Open)
            sr = New StreamReader(vfs)
            s = sr.ReadLine
            ListView1.Items.Clear()
            ' ReadLine returns Nothing at the end of the file, which ends the loop. An empty line
            ' is skipped.
            Do Until s Is Nothing
                If s = "" Then
                    s = sr.ReadLine
                    Continue Do
                End If
                ' Only the first two comma-separated fields are shown, so a,b,c gives a and b. A
                ' non-empty line needs at least one comma, since spl(1) is read.
                Dim spl() As String = s.Split(",")

                item = New ListViewItem()
                item.SubItems(0).Text = spl(0)
                li = New ListViewItem.ListViewSubItem
                li.Text = spl(1)
                item.SubItems.Add(li)
                ListView1.Items.Add(item)
                s = sr.ReadLine
            Loop
            sr.Close()
            vfs.Close()
        End If
    End Sub

    Private Sub listBox_Data_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub DataGrid1_CurrentCellChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
    End Sub
End Class
