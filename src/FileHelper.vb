' Resolves where the item, config and data text files live, preferring a backup folder on the
' current drive once its item file exists there; otherwise the user's Personal folder is used.
Imports System.IO

Public Class FileHelper
    Private Const vareInBackup As String = "\backup\dorterix\vare.txt"
    Private Const configInBackup As String = "\backup\dorterix\config.txt"
    Private Const dataInBackup As String = "\backup\dorterix\data.txt"

    Public Shared Function GetItemFilePath() As String
        Dim path As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\vare.txt"
        ' These constants are rooted paths with no drive letter, so the check runs against the
        ' current drive.
        If File.Exists(vareInBackup) Then
            Return vareInBackup
        Else
            Return path
        End If
    End Function

    Public Shared Function GetConfigFilePath() As String 
        ' Unlike the other two paths, there is no existence check or fallback.
        Return configInBackup
    End Function

    Public Shared Function GetDataFilePath() As String
        Dim path As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\data.txt"
        ' The data file follows whichever location the item file resolved to, so both are read
        ' from the same place.
        If GetItemFilePath() = vareInBackup Then
            Return dataInBackup
        Else
            Return path
        End If
    End Function
End Class
