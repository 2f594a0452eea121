' Holds the connection, proxy and TLS settings for an FTP session and stores them as named values
' through Util. SaveConfig writes each property under a fixed value name, passing both passwords
' through Util.Protect first. The shared LoadConfig reads the same names back into a new instance,
' runs Util.Unprotect on the passwords and falls back to defaults for anything absent. The value
' names used by the two methods must stay matched. Enum settings are kept as their Integer values,
' so renumbering an enum changes what previously stored settings mean.
Imports System
Imports Atp.Net

Namespace FtpSamples
Public Class LoginInfo
    Private _server As String
    Private _port As Integer
    Private _username As String
    Private _folder As String
    ''' <summary>
    ''' Held as plain text in memory; only the stored copy is encrypted, by SaveConfig.
    ''' </summary>
    Private _password As String

    Private _proxyServer As String
    Private _proxyPort As Integer
    Private _proxyUser As String
    Private _proxyPassword As String
    Private _proxyType As FtpProxyType
    Private _proxyMethod As FtpProxyHttpConnectAuthMethod

    Private _securityMode As SecurityMode ' none, ssl and tls.
    Private _certificate As String
    Private _ccc As Boolean ' clear command channel?

    Public Property FtpServer() As String
        Get
            Return _server
        End Get
        Set(ByVal value As String)
            _server = value
        End Set
    End Property

    Public Property FtpPort() As Integer
        Get
            Return _port
        End Get
        Set(ByVal value As Integer)
            _port = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return _username
        End Get
        Set(ByVal value As String)
            _username = value
        End Set
    End Property

    Public Property Folder() As String
        Get
            Return _folder
        End Get
        Set(ByVal value As String)
            _folder = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal value As String)
            _password = value
        End Set
    End Property

    Public Property ProxyServer() As String
        Get
            Return _proxyServer
        End Get
        Set(ByVal value As String)
            _proxyServer = value
        End Set
    End Property

    Public Property ProxyPort() As Integer
        Get
            Return _proxyPort
        End Get
        Set(ByVal value As Integer)
            _proxyPort = value
        End Set
    End Property

    Public Property ProxyUser() As String
        Get
            Return _proxyUser
        End Get
        Set(ByVal value As String)
            _proxyUser = value
        End Set
    End Property

    Public Property ProxyPassword() As String
        Get
            Return _proxyPassword
        End Get
        Set(ByVal value As String)
            _proxyPassword = value
        End Set
    End Property

    Public Property ProxyType() As FtpProxyType
        Get
            Return _proxyType
        End Get
        Set(ByVal value As FtpProxyType)
            _proxyType = value
        End Set
    End Property

    Public Property ProxyMethod() As FtpProxyHttpConnectAuthMethod
        Get
            Return _proxyMethod
        End Get
        Set(ByVal value As FtpProxyHttpConnectAuthMethod)
            _proxyMethod = value
        End Set
    End Property

    Public Property SecurityMode() As SecurityMode
        Get
            Return _securityMode
        End Get
        Set(ByVal value As SecurityMode)
            _securityMode = value
        End Set
    End Property

    Public Property Certificate() As String
        Get
            Return _certificate
        End Get
        Set(ByVal value As String)
            _certificate = value
        End Set
    End Property

    Public Property ClearCommandChannel() As Boolean
        Get
            Return _ccc
        End Get
        Set(ByVal value As Boolean)
            _ccc = value
        End Set
    End Property


    ''' <summary>
    ''' Each call opens and closes the registry key by itself and swallows its own errors, so one
    ''' failed write does not stop the rest. A property that is Nothing is not stored, since the
    ''' registry rejects a null value and the error is swallowed, so the earlier stored value stays.
    ''' </summary>
    Public Sub SaveConfig()
        Util.SaveProperty("FtpServer", Me.FtpServer)
        Util.SaveProperty("FtpPort", Me.FtpPort)
        Util.SaveProperty("UserName", Me.UserName)
        Util.SaveProperty("Password", Util.Protect(Me.Password))
        Util.SaveProperty("Folder", Me.Folder)

        Util.SaveProperty("ProxyServer", Me.ProxyServer)
        Util.SaveProperty("ProxyPort", Me.ProxyPort)
        Util.SaveProperty("ProxyUser", Me.ProxyUser)
        Util.SaveProperty("ProxyPassword", Util.Protect(Me.ProxyPassword))
        ' Enums are saved as Integer so that LoadConfig can read them with GetIntProperty and cast
        ' them back.
        Util.SaveProperty("ProxyType", CInt(Me.ProxyType))
        Util.SaveProperty("ProxyMethod", CInt(Me.ProxyMethod))

        Util.SaveProperty("Certificate", Me.Certificate)
        Util.SaveProperty("Security", CInt(Me.SecurityMode))
        ' The Boolean is written as text, and LoadConfig recognises it by comparing it with the
        ' literal True.
        Util.SaveProperty("CCC", Me.ClearCommandChannel)
    End Sub

    Public Shared Function LoadConfig() As LoginInfo
        Dim li As LoginInfo = New LoginInfo()

        li.FtpServer = CType(Util.GetProperty("FtpServer", String.Empty), String)
        ' When FtpPort is missing or not a number, GetIntProperty yields 21, the standard FTP
        ' control port; ProxyPort below falls back to 1080 in the same way.
        li.FtpPort = Util.GetIntProperty("FtpPort", 21)
        li.UserName = CType(Util.GetProperty("UserName", String.Empty), String)
        ' A stored password that Unprotect cannot decrypt comes back unchanged, so the property
        ' then holds whatever text was stored.
        li.Password = Util.Unprotect(CType(Util.GetProperty("Password", String.Empty), String))
        li.Folder = CType(Util.GetProperty("Folder", String.Empty), String)

        li.ProxyServer = CType(Util.GetProperty("ProxyServer", String.Empty), String)
        li.ProxyPort = Util.GetIntProperty("ProxyPort", 1080)
        li.ProxyUser = CType(Util.GetProperty("ProxyUser", String.Empty), String)
        li.ProxyPassword = Util.Unprotect(CType(Util.GetProperty("ProxyPassword", String.Empty), String))
        ' The Integer is cast to the enum without a range check, so a stored number outside the
        ' enum's members is kept as it is.
        li.ProxyType = CType(Util.GetIntProperty("ProxyType", 0), FtpProxyType)
        li.ProxyMethod = CType(Util.GetIntProperty("ProxyMethod", 0), FtpProxyHttpConnectAuthMethod)

        li.Certificate = CType(Util.GetProperty("Certificate", String.Empty), String)
        li.SecurityMode = CType(Util.GetIntProperty("Security", 0), SecurityMode)
        ' Only the exact text True gives True; a missing value uses the default False, and any
        ' other text, including different casing, gives False.
        li.ClearCommandChannel = (Util.GetProperty("CCC", "False").ToString() = "True")

        Return li
    End Function

End Class
End Namespace
