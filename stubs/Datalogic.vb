' Stand-in for the barcode terminal's device library (datalogic.*), written from this project's
' callers. There is no terminal here: each device call writes one line naming itself and its
' arguments to standard output. Laser.PullTrigger stands for the scan trigger.

Namespace datalogic.device2005
    Public Class FSEngine
        Public Sub InitFullScreen()
            Console.WriteLine("InitFullScreen()")
        End Sub

        Public Sub DoFullScreen(ByVal fullScreen As Boolean)
            Console.WriteLine("DoFullScreen({0})", fullScreen)
        End Sub
    End Class
End Namespace

Namespace datalogic.device
    Public Class Device
        ''' <summary>
        ''' Only writes one line to standard output and never resets anything, whatever coldBoot is,
        ''' unlike the terminal library, which restarts the device.
        ''' </summary>
        Public Sub ResetTerm(ByVal coldBoot As Boolean)
            Console.WriteLine("ResetTerm({0})", coldBoot)
        End Sub
    End Class

    Public Class Beeper
        ''' <summary>
        ''' Writes one line and makes no sound, unlike the terminal's beeper, which sounds at the
        ''' given frequency for the given duration.
        ''' </summary>
        Public Sub Beep(ByVal frequency As Integer, ByVal duration As Integer)
            Console.WriteLine("Beep({0}, {1})", frequency, duration)
        End Sub

        Public Sub Dispose()
            Console.WriteLine("Beeper.Dispose()")
        End Sub
    End Class
End Namespace

Namespace datalogic.datacapture
    Public Class ScannerEngine
        Protected _barcode As String = ""

        Public Function BarcodeDataAsText() As String
            Console.WriteLine("BarcodeDataAsText()")
            Return _barcode
        End Function
    End Class

    Public Class Laser
        Inherits ScannerEngine

        Private Shared ReadOnly _lasers As New List(Of Laser)
        Private _enabled As Boolean

        Public Event GoodReadEvent(ByVal sender As ScannerEngine)

        Public Sub New()
            _lasers.Add(Me)
        End Sub

        ''' <summary>The terminal's scan trigger: each enabled laser reads the given barcode.</summary>
        Public Shared Sub PullTrigger(ByVal barcode As String)
            Console.WriteLine("PullTrigger({0})", barcode)
            For Each laser As Laser In _lasers.ToArray()
                If laser.ScannerEnabled Then
                    laser.Read(barcode)
                End If
            Next
        End Sub

        Private Sub Read(ByVal barcode As String)
            _barcode = barcode
            RaiseEvent GoodReadEvent(Me)
        End Sub

        Public WriteOnly Property ApplyDesignTimeConfiguration() As Boolean
            Set(ByVal value As Boolean)
                Console.WriteLine("ApplyDesignTimeConfiguration = {0}", value)
            End Set
        End Property

        Public WriteOnly Property Configuration() As String
            Set(ByVal value As String)
                Console.WriteLine("Configuration = {0}", value)
            End Set
        End Property

        Public Property ScannerEnabled() As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                Console.WriteLine("ScannerEnabled = {0}", value)
                _enabled = value
            End Set
        End Property

        Public Sub Dispose()
            Console.WriteLine("Laser.Dispose()")
            _lasers.Remove(Me)
        End Sub
    End Class
End Namespace
