''' <summary>Form1, the main menu: its start, Avslutt and Restart.</summary>
Public Class MenuTests
    Inherits FormTest

    <Fact>
    Public Sub LoadReadsConfig()
        Assert.Equal("cfg", ShowMenu().Config)
    End Sub

    <Theory>
    <InlineData("Vare.txt", "Vare.txt ikke fundet. Programmet lukker")>
    <InlineData("config.txt", "Config.txt ikke fundet. Programmet lukker")>
    Public Sub LoadClosesWithoutFile(ByVal name As String, ByVal message As String)
        File.Delete(Folder & name)
        Later(Answer(DialogResult.OK))
        Dim menu As Dorterix.Form1 = Dorterix.My.MyProject.Forms.Form1
        ' Load disposes the form it runs in; Mono's Show then fails on it, as the program does at its start.
        Record.Exception(Sub() menu.Show())
        Assert.Equal({message}, Messages)
        Assert.True(menu.IsDisposed)
    End Sub

    <Fact>
    Public Sub AvsluttWithYesCloses()
        Dim menu = ShowMenu()
        Later(Answer(DialogResult.Yes))
        Press(menu, Keys.D7)
        Assert.Equal({"Vil du avslutte?"}, Messages)
        Assert.True(menu.IsDisposed)
    End Sub

    <Fact>
    Public Sub RestartWithYesResetsTerminal()
        Dim menu = ShowMenu()
        Later(Answer(DialogResult.Yes))
        Press(menu, Keys.D5)
        Assert.Equal({"Vil du omstarte?"}, Messages)
        Assert.Contains("ResetTerm(False)", Output.ToString())
    End Sub
End Class
