' Shared helpers used by the sample forms and by LoginInfo. SaveProperty writes named values under
' one subkey of HKEY_CURRENT_USER. GetProperty, GetIntProperty and GetLongProperty read them back
' with a caller default, which is also returned on any error. Protect and Unprotect are a pair
' that wraps secrets with per-user DPAPI as Base64 text. The remaining helpers format sizes, show
' exception dialogs and flip a ListView style bit through native calls, trying coredll before
' user32.
Imports System
Imports System.Security.Cryptography
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Namespace FtpSamples
''' <summary>
''' Shared helpers that cannot be instantiated. All settings live under
''' HKEY_CURRENT_USER\SOFTWARE\Dorterix\ht.
''' </summary>
Public NotInheritable Class Util
    Private Sub New()
    End Sub

    ' working path
    Private Shared _workingPath As String
    ''' <summary>
    ''' The directory is computed on the first call and cached in _workingPath; later calls return
    ''' it without looking again.
    ''' </summary>
    Public Shared Function GetWorkingPath() As String
        If _workingPath Is Nothing Then
            ' get working path
            _workingPath = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().GetName().CodeBase)
            ' CodeBase is a file URI, so the directory part keeps a file:\ prefix; removing those
            ' six characters leaves a plain local path.
            If _workingPath.StartsWith("file:\") Then
                _workingPath = _workingPath.Remove(0, 6)
            End If
        End If
        Return _workingPath
    End Function

    Public Shared Sub SaveProperty(ByVal keyName As String, ByVal value As Object)
        Try
            ' CreateSubKey opens the key, or creates it when absent, even on the read paths below.
            ' Any failure, such as denied access, is silently ignored, so callers cannot tell
            ' whether the value was saved.
            Using reg As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Dorterix\ht")
                reg.SetValue(keyName, value)
            End Using
        Catch
        End Try
    End Sub

    Public Shared Function GetProperty(ByVal keyName As String, ByVal defaultValue As Object) As Object
        Try
            Using reg As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Dorterix\ht")
                Return reg.GetValue(keyName, defaultValue)
            End Using
        Catch
            Return defaultValue
        End Try
    End Function

    Public Shared Function GetProperty(ByVal keyName As String) As Object
        Return GetProperty(keyName, Nothing)
    End Function

    Public Shared Function GetIntProperty(ByVal keyName As String, ByVal defaultValue As Integer) As Integer
        Try
            Using reg As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Dorterix\ht")
                ' The value is turned into text and then parsed, so it may be stored either as a
                ' number or as numeric text. For example, a stored "8021" gives 8021, while text
                ' that does not parse, or a number too large for Integer, returns the default.
                Return Int32.Parse(reg.GetValue(keyName, defaultValue).ToString())
            End Using
        Catch
            Return defaultValue
        End Try
    End Function

    Public Shared Function GetLongProperty(ByVal keyName As String, ByVal defaultValue As Long) As Long
        Try
            Using reg As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Dorterix\ht")
                Return Int64.Parse(reg.GetValue(keyName, defaultValue).ToString())
            End Using
        Catch
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Encrypts a secret for the current user (DPAPI), as Base64 text to store in the registry.
    ''' </summary>
    Public Shared Function Protect(ByVal secret As String) As String
        If secret Is Nothing Then Return Nothing
        ' Nothing passes through unchanged. The encrypted bytes are tied to the current Windows
        ' user, so only that account can decrypt them in Unprotect.
        Return Convert.ToBase64String(ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(secret), Nothing, DataProtectionScope.CurrentUser))
    End Function

    ''' <summary>
    ''' Decrypts what Protect stored. Text that Protect did not make, such as a password that an
    ''' earlier version stored in clear text, is returned as it is.
    ''' </summary>
    Public Shared Function Unprotect(ByVal stored As String) As String
        Try
            ' A failure at either step, bad Base64 or data this user cannot decrypt, falls through
            ' to returning the input; Nothing also comes back as Nothing.
            Return System.Text.Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(stored), Nothing, DataProtectionScope.CurrentUser))
        Catch
            Return stored
        End Try
    End Function

    Public Shared Sub ShowError(ByVal exc As Exception)
        Dim msg As String
        ' Only the first inner exception is consulted; its message replaces the outer one, and
        ' deeper nesting is not followed.
        If exc.InnerException IsNot Nothing Then
            msg = String.Format("An error occurred: {0}", exc.InnerException.Message)
        Else
            msg = String.Format("An error occurred: {0}", exc.Message)
        End If
        MessageBox.Show(msg, "Error")
    End Sub


    Public Shared Sub ShowError(ByVal exc As Exception, ByVal msg As String)
        Dim s As String
        If exc.InnerException IsNot Nothing Then
            s = String.Format("{0}. An error occurred: {1}", msg, exc.InnerException.Message)
        Else
            s = String.Format("{0}. An error occurred: {1}", msg, exc.Message)
        End If
        MessageBox.Show(s, "Error")
    End Sub

    ''' <summary>
    ''' Thresholds are powers of 1024, and the #.# format drops a zero decimal. For example, 500
    ''' gives 500B, 1536 gives 1.5K and 5242880 gives 5M. IIf evaluates both G and M strings before
    ''' choosing between them.
    ''' </summary>
    Public Shared Function FormatSize(ByVal size As Long) As String
        If size < 1024 Then
            Return size & "B"
        ElseIf size < 1024 * 1024 Then
            Return [String].Format("{0:#.#}K", size / 1024.0F)
        Else
            Return IIf(size < 1024 * 1024 * 1024, [String].Format("{0:#.#}M", size / 1024.0F / 1024.0F), [String].Format("{0:#.#}G", size / 1024.0F / 1024.0F / 1024.0F))
        End If
    End Function

    ' API Declare
    <DllImport("coredll")> _
    Public Shared Function GetCapture() As IntPtr
    End Function

    <DllImport("coredll")> _
    Public Shared Function GetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("coredll")> _
    Public Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    End Function

    ''' <summary>
    ''' EntryPoint binds these managed names to the user32 exports with the plain native names, so
    ''' both sets of declarations can live in one class.
    ''' </summary>
    <DllImport("user32", EntryPoint:="GetCapture")> _
    Public Shared Function GetCapture2() As IntPtr
    End Function

    <DllImport("user32", EntryPoint:="GetWindowLong")> _
    Public Shared Function GetWindowLong2(ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("user32", EntryPoint:="SetWindowLong")> _
    Public Shared Function SetWindowLong2(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    End Function

    ' Constant value was found in the "winuser.h" header file.
    Const GWL_STYLE As Integer = (-16)
    Const LVS_SINGLESEL As Int32 = 4

    ' Make the ListView allow only single selection.
    Public Shared Sub EnableMSelect(ByVal lv As System.Windows.Forms.ListView)
        Try
            ' Setting Capture makes the list the capture window, so GetCapture returns its native
            ' handle; capture is released right after.
            lv.Capture = True
            Dim hWnd As IntPtr = GetCapture()
            lv.Capture = False

            Dim style As Integer = GetWindowLong(hWnd, GWL_STYLE)
            ' Xor flips the single-selection bit rather than setting it, so each call toggles the
            ' style and two calls restore it.
            SetWindowLong(hWnd, GWL_STYLE, (style Xor LVS_SINGLESEL))

        Catch
            ' support for desktop project
            lv.Capture = True
            ' The coredll calls throw when that library cannot be loaded, which lands here to
            ' repeat the same steps with the user32 entry points.
            Dim hWnd As IntPtr = GetCapture2()
            lv.Capture = False

            Dim style As Integer = GetWindowLong2(hWnd, GWL_STYLE)
            SetWindowLong2(hWnd, GWL_STYLE, (style Xor LVS_SINGLESEL))
        End Try
    End Sub

End Class
End Namespace
