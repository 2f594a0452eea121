Imports datalogic.datacapture

''' <summary>Datafangst, Oppslag and scanning (DataCapture), Se datafangst, and SlettData.</summary>
Public Class DataCaptureTests
    Inherits FormTest

    ''' <summary>
    ''' File.ReadAllLines throws when Data.txt is missing, so tests that expect no saved data check
    ''' File.Exists instead of calling this.
    ''' </summary>
    Private Shared Function Saved() As String()
        Return File.ReadAllLines(Folder & "Data.txt")
    End Function

    ''' <summary>
    ''' The form is shown without a modal loop, so the test can call its members straight away; the
    ''' lookup tests below pass False.
    ''' </summary>
    Private Shared Function ShowCapture(Optional ByVal isDataCapture As Boolean = True) As Dorterix.DataCapture
        Dim form As New Dorterix.DataCapture(isDataCapture)
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub DatafangstSavesTypedItems()
        Dim menu = ShowMenu()
        ' The steps run one per timer tick on the modal form that pressing 1 opens, so they are
        ' queued before Press, which returns only once Escape has closed that form. Each item and
        ' quantity pair becomes one "item,quantity" line.
        Later(Sub(f) Type(f, "txtBox_Varenummer", "2002"), Sub(f) Type(f, "txtBox_Antall", "3"),
              Sub(f) Type(f, "txtBox_Varenummer", "4004"), Sub(f) Type(f, "txtBox_Antall", "12"),
              Sub(f) Press(f.Controls("txtBox_Varenummer"), Keys.Escape))
        Press(menu, Keys.D1)
        Assert.Equal({"2002,3", "4004,12"}, Saved())
    End Sub

    <Fact>
    Public Sub OppslagShowsItems()
        Dim menu = ShowMenu()
        Dim shown As New List(Of String)
        ' The label texts carry padding from the 57-byte records, so they are trimmed. A key that
        ' is not found leaves the price label blank, which gives the double space in the expected
        ' "Ikke funnet  False".
        Dim look As Action(Of Form) = Sub(f) shown.Add(f.Text & " " & f.Controls("lbl_Varebeskrivelse").Text.Trim() & " " &
                                                       f.Controls("lbl_Pris").Text.Trim() & " " & f.Controls("txtBox_Antall").Visible)
        Later(Sub(f) Type(f, "txtBox_Varenummer", "2002"), look, Sub(f) Type(f, "txtBox_Varenummer", "2500"), look,
              Sub(f) Press(f, Keys.F8))
        Press(menu, Keys.D3)
        Assert.Equal({"Oppslag Sag Pris:149.00 False", "Oppslag Ikke funnet  False"}, shown)
        ' Oppslag only looks items up, so it must leave no data file behind.
        Assert.False(File.Exists(Folder & "Data.txt"))
    End Sub

    <Fact>
    Public Sub ScanSavesItemWhileItemBoxHasFocus()
        Dim menu = ShowMenu()
        ' The second scan comes while the quantity box has focus, so it is not read.
        Later(Sub(f) Laser.PullTrigger("2002"), Sub(f) Laser.PullTrigger("1001"),
              Sub(f) Type(f, "txtBox_Antall", "5"), Sub(f) Press(f, Keys.F8))
        Press(menu, Keys.D1)
        Assert.Equal({"2002,5"}, Saved())
    End Sub

    <Fact>
    Public Sub SeDatafangstListsSavedLines()
        ' Saved lines are "item,quantity". The list shows the item as its text and the quantity in
        ' SubItems(1).
        File.WriteAllText(Folder & "Data.txt", "2002,3" & vbCrLf & "4004,12" & vbCrLf)
        Dim menu = ShowMenu()
        Dim rows As New List(Of String)
        Later(Sub(f)
                  Dim list = DirectCast(f.Controls("ListView1"), ListView)
                  rows.AddRange(list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text))
                  ' Escape on the list closes the dialog, so Press(menu, Keys.D2) can return.
                  Press(list, Keys.Escape)
              End Sub)
        Press(menu, Keys.D2)
        Assert.Equal({"2002|3", "4004|12"}, rows)
    End Sub

    <Fact>
    Public Sub SeDatafangstWithoutDataFile()
        ' The base constructor deletes Data.txt, so the form sees no file and lists the single
        ' placeholder row.
        Dim form As New Dorterix.ShowAllDataRegistered()
        form.Show()
        Assert.Equal("Ingen data|", form.ListView1.Items(0).Text & "|" & form.ListView1.Items(0).SubItems(1).Text)
        Press(form, Keys.F8)
        Assert.True(form.IsDisposed)
    End Sub

    <Theory>
    <InlineData("1001", "Hammer")>
    <InlineData("3003", "Tang")>
    <InlineData("5005", "Drill")>
    Public Sub FindsFirstMiddleAndLastKey(ByVal key As String, ByVal description As String)
        ' Vare.txt holds 1001, 2002, 3003, 4004 and 5005 in that order, so these three keys are
        ' its first, middle and last records.
        Dim form = ShowCapture(False)
        Assert.True(form.FindInTextFile(key))
        Assert.Equal(description, form.lbl_Varebeskrivelse.Text.Trim())
    End Sub

    <Theory>
    <InlineData("0999")>
    <InlineData("2500")>
    <InlineData("9999")>
    Public Sub KeysBelowBetweenAndAboveAreNotFound(ByVal key As String)
        ' 0999 sorts below 1001, 2500 falls between 2002 and 3003, and 9999 sorts above 5005. The
        ' Beeper stub writes its call to the console, which FormTest redirects into Output.
        Dim form = ShowCapture(False)
        Assert.False(form.FindInTextFile(key))
        Assert.Equal("Ikke funnet", form.lbl_Varebeskrivelse.Text)
        Assert.Contains("Beep(100, 3000)", Output.ToString())
    End Sub

    <Fact>
    Public Sub VareFileOfBrokenRecordsIsRefused()
        ' One extra byte makes the file 5 × 57 + 1 = 286 bytes, which 57 does not divide.
        File.AppendAllText(Folder & "Vare.txt", "x")
        Dim form = ShowCapture()
        Assert.False(form.FindInTextFile("1001"))
        Assert.Equal("Filstørrelsen må være delelig med 57", form.lbl_Meldinger.Text)
    End Sub

    <Fact>
    Public Sub QuantityThatIsNoNumberOrTooLongIsRefused()
        Dim form = ShowCapture()
        ' "3x" is not a number and "123456" has six digits. Each is typed after a known item and
        ' must be refused.
        For Each quantity As String In {"3x", "123456"}
            Type(form, "txtBox_Varenummer", "2002")
            Type(form, "txtBox_Antall", quantity)
            Assert.Equal("Feil format", form.lbl_Meldinger.Text)
        Next
        Assert.False(File.Exists(Folder & "Data.txt"))
    End Sub

    <Fact>
    Public Sub AntallOneSavesKnownItemAtOnce()
        Dim form = ShowCapture()
        ' With a quantity of 1 chosen, Enter in the item box saves a known item at once as
        ' "item,1".
        form.miAntall1.PerformClick()
        Type(form, "txtBox_Varenummer", "2002")
        Type(form, "txtBox_Varenummer", "3003")
        Assert.Equal({"2002,1", "3003,1"}, Saved())
    End Sub

    <Theory>
    <InlineData(DialogResult.Yes, "2500,2")>
    <InlineData(DialogResult.No, "")>
    Public Sub UnknownItemIsSavedOnlyOnYes(ByVal result As DialogResult, ByVal expected As String)
        Dim form = ShowCapture()
        Type(form, "txtBox_Varenummer", "2500")
        ' The answer is queued before the quantity is typed, because the Enter in that box opens
        ' the modal question for the unknown 2500 and blocks until the question is answered.
        Later(Answer(result))
        Type(form, "txtBox_Antall", "2")
        Assert.Equal({"Lagre ukjent vare?"}, Messages)
        Assert.Equal(expected, If(File.Exists(Folder & "Data.txt"), File.ReadAllText(Folder & "Data.txt").Trim(), ""))
    End Sub

    <Theory>
    <InlineData(DialogResult.Yes, False)>
    <InlineData(DialogResult.No, True)>
    Public Sub SlettDataDeletesOnlyOnYes(ByVal result As DialogResult, ByVal kept As Boolean)
        File.WriteAllText(Folder & "Data.txt", "2002,3")
        Dim form As New Dorterix.SlettData()
        form.Show()
        ' The first answer goes to the delete question. OK answers any message that follows, so
        ' Press can return in both cases.
        Later(Answer(result), Answer(DialogResult.OK))
        Press(form, Keys.D1)
        Assert.Equal("Slette datafilen?", Messages(0))
        Assert.Equal(kept, File.Exists(Folder & "Data.txt"))
        Press(form, Keys.Escape)
        Assert.True(form.IsDisposed)
    End Sub
End Class
