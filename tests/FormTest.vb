Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The base of every test: the terminal's device folder as the program spells it, filled anew for
''' each test and emptied after it; keys sent through a control's own message handling; and steps
''' that reach the dialogs the code under test waits on, from inside their modal loops.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected Const Folder As String = "/backup/dorterix/"
    Protected ReadOnly Messages As New List(Of String)
    Protected ReadOnly Output As New StringWriter()
    Private ReadOnly _timers As New List(Of Timer)
    Private Shared ReadOnly WndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)

    Shared Sub New()
        Directory.CreateDirectory(Folder)
        If Not Directory.Exists("/Backup") Then Process.Start("ln", "-s /backup /Backup").WaitForExit()
        If Not Directory.Exists("/backup/Dorterix") Then Process.Start("ln", "-s dorterix /backup/Dorterix").WaitForExit()
    End Sub

    Protected Sub New()
        File.Delete(Folder & "Data.txt")
        File.WriteAllText(Folder & "Vare.txt", VareLine("1001", "Hammer", "99.00") & VareLine("2002", "Sag", "149.00") &
                          VareLine("3003", "Tang", "79.00") & VareLine("4004", "Vater", "129.00") & VareLine("5005", "Drill", "999.00"))
        File.WriteAllText(Folder & "config.txt", "cfg")
        Console.SetOut(Output)
        Later()
    End Sub

    ''' <summary>One 57-byte line of Vare.txt.</summary>
    Protected Shared Function VareLine(ByVal key As String, ByVal text As String, ByVal price As String) As String
        Return key.PadRight(15) & text.PadRight(30) & price.PadRight(10) & vbCrLf
    End Function

    ''' <summary>The main menu, shown as the program shows it.</summary>
    Protected Shared Function ShowMenu() As Dorterix.Form1
        Dorterix.My.MyProject.Forms.Form1.Show()
        Return Dorterix.My.MyProject.Forms.Form1
    End Function

    ''' <summary>Hands a window message to the control's own message handling.</summary>
    Protected Shared Sub Send(ByVal c As Control, ByVal msg As Integer, ByVal wParam As Integer)
        Try
            WndProc.Invoke(c, New Object() {Message.Create(c.Handle, msg, New IntPtr(wParam), IntPtr.Zero)})
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Sub

    Protected Shared Sub Press(ByVal c As Control, ByVal key As Keys)
        Send(c, &H100, key) ' WM_KEYDOWN
        If Not c.IsDisposed Then Send(c, &H101, key) ' WM_KEYUP
    End Sub

    ''' <summary>Types text into a box of the form and presses Enter there.</summary>
    Protected Shared Sub Type(ByVal f As Form, ByVal box As String, ByVal text As String)
        f.Controls(box).Text = text
        Press(f.Controls(box), Keys.Enter)
    End Sub

    ''' <summary>
    ''' Runs each step, one a timer tick, on the newest open form once that is modal: a dialog that
    ''' the code under test waits on. With no steps left, a modal form is cancelled after five
    ''' seconds, so that a test fails instead of hanging.
    ''' </summary>
    Protected Sub Later(ByVal ParamArray steps() As Action(Of Form))
        Dim t As New Timer With {.Interval = If(steps.Length = 0, 5000, 50)}
        _timers.Add(t)
        AddHandler t.Tick, Sub()
                               Dim newest = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                               If newest Is Nothing OrElse Not newest.Modal Then Return
                               t.Stop()
                               If steps.Length = 0 Then
                                   newest.DialogResult = DialogResult.Cancel
                                   Later()
                               Else
                                   Later(steps.Skip(1).ToArray())
                                   steps(0)(newest)
                               End If
                           End Sub
        t.Start()
    End Sub

    ''' <summary>A step that notes a message box's text and answers it.</summary>
    Protected Function Answer(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f)
                   Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                   f.DialogResult = result
               End Sub
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _timers.ForEach(Sub(t) t.Dispose())
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        For Each name As String In {"Vare.txt", "config.txt", "Data.txt"}
            File.Delete(Folder & name)
        Next
        Console.SetOut(New StreamWriter(Console.OpenStandardOutput()) With {.AutoFlush = True})
    End Sub
End Class
