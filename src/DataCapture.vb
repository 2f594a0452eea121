' Looks up product records by a typed or scanned code in a fixed-width file, shows the description
' and price, and in capture mode appends code and quantity lines to a data file. A scanner read or
' Enter in the code box calls FindInTextFile. In capture mode the code then either saves at once
' with quantity 1, when miAntall1 is checked, or moves to the quantity box, where Enter confirms
' and saves. FindInTextFile and GetPosition share the lower, upper and current fields, so
' GetPosition only makes sense inside a search that FindInTextFile has set up. The scanner is
' enabled only while the code box has focus.
Imports System.IO
Imports datalogic.datacapture
Imports System.Text
Imports datalogic.device

Public Class DataCapture


    Private _isDataCapture As Boolean
    Private _barcodeLaser As New Laser

    ''' <summary>
    ''' Byte offsets of the binary search window and of the record being read. FindInTextFile resets
    ''' them on each lookup.
    ''' </summary>
    Private lower As Integer = 0
    Private upper As Integer
    Private current As Integer
    ''' <summary>
    ''' Bytes per record: code at 0-14, description at 15-44, price at 45-54. Bytes 55 and 56 are
    ''' not read.
    ''' </summary>
    Private Recordsize As Short = 57

    Public Sub New(ByVal isDataCapture As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'register scanner reading
        AddHandler _barcodeLaser.GoodReadEvent, AddressOf OnGoodRead
        ' The laser takes its configuration from Form1.Config.
        _barcodeLaser.ApplyDesignTimeConfiguration = True
        _barcodeLaser.Configuration = Form1.Config

        ' True gives capture mode with the quantity box; False gives lookup only.
        _isDataCapture = isDataCapture

    End Sub

    ''' <summary>
    ''' Narrows the window past the record at current, then picks the midpoint. Example with 570
    ''' bytes (10 records) after a first probe at 285: Up sets lower=342, and (342+570)/2=456 is
    ''' already a multiple of 57, so record 8 is read next.
    ''' </summary>
    Public Sub GetPosition(ByVal Up As Boolean)
        If Up Then
            lower = current + Recordsize
        Else
            upper = current - Recordsize
        End If
        ' The Double from "/" is rounded on assignment to Integer, then Mod snaps it down to a
        ' record boundary.
        current = (lower + upper) / 2
        current -= current Mod Recordsize
    End Sub

    Private Sub OnGoodRead(ByVal sender As ScannerEngine)
        Dim isKnown As Boolean
        ' Setting the text fires TextChanged, so a 15-character code is looked up there and again
        ' below.
        txtBox_Varenummer.Text = sender.BarcodeDataAsText()
        If Not _isDataCapture Then
            'only search
            isKnown = FindInTextFile(txtBox_Varenummer.Text)
            txtBox_Varenummer.SelectAll()
            txtBox_Varenummer.Focus()
        Else
            'try to save
            'first search for code and fill in data
            isKnown = FindInTextFile(txtBox_Varenummer.Text)
            If isKnown Then
                    ' A checked miAntall1 means quantity 1 is already filled in, so the scan saves
                    ' without visiting the quantity box.
                    If miAntall1.Checked Then

                        If DoSaveVareInfo() Then
                            ClearInfo()
                            txtBox_Varenummer.Focus()
                        End If

                    Else
                        txtBox_Antall.Focus()
                        txtBox_Antall.SelectAll()
                    End If
            Else
                txtBox_Varenummer.Focus()
                txtBox_Varenummer.SelectAll()
            End If
        End If
    End Sub

    Private Sub DataCapture_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Lookup mode hides the quantity field.
        If Not _isDataCapture Then
            txtBox_Antall.Visible = False
            lbl_Antall.Visible = False
            Me.Text = "Oppslag"

        Else
            Me.Text = "Datafangst"
        End If

        txtBox_Varenummer.Focus()
        txtBox_Varenummer.SelectAll()

    End Sub

    Private Sub FormOnKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown, txtBox_Varenummer.KeyDown, txtBox_Antall.KeyDown

        ' Escape steps back: it clears a non-empty box. In an empty code box it closes the form;
        ' in an empty quantity box it returns to the code box.
        If e.KeyCode = Keys.Escape Then
            If TypeOf sender Is TextBox Then
                If DirectCast(sender, TextBox).Equals(txtBox_Varenummer) Then
                    If txtBox_Varenummer.Text = "" Then
                        Me.Close()
                        Me.Dispose()
                    Else
                        txtBox_Varenummer.Text = ""
                        txtBox_Varenummer.Focus()
                    End If
                Else
                    If txtBox_Antall.Text = "" Then
                        txtBox_Varenummer.Focus()
                        txtBox_Varenummer.SelectAll()
                    Else
                        txtBox_Antall.Text = ""
                        txtBox_Antall.Focus()
                    End If
                End If
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            If TypeOf sender Is TextBox Then
                If DirectCast(sender, TextBox).Equals(txtBox_Varenummer) Then
                    ' "And" does not short-circuit, so the lookup runs and fills the labels even
                    ' in lookup mode.
                    If FindInTextFile(txtBox_Varenummer.Text) And _isDataCapture Then
                        If miAntall1.Checked Then

                            If DoSaveVareInfo() Then
                                ClearInfo()
                                txtBox_Varenummer.Focus()
                            End If
                            Exit Sub

                        Else
                            txtBox_Antall.Focus()
                            txtBox_Antall.SelectAll()
                        End If

                    Else
                        txtBox_Varenummer.Focus()
                        txtBox_Varenummer.SelectAll()
                    End If
                ElseIf IsNumeric(txtBox_Antall.Text) And Len(txtBox_Antall.Text) <= 5 Then
                    'ok, save
                    If DoConfirmSave() Then
                        DoSaveVareInfo()
                    End If
                    ' Clears the input whether or not the save was confirmed.
                    ClearInfo()
                    txtBox_Varenummer.Focus()
                Else
                    lbl_Meldinger.Text = "Feil format"
                    txtBox_Antall.SelectAll()
                    txtBox_Antall.Focus()
                End If
            End If

        ElseIf e.KeyCode = Keys.F8 Then
            Close()
        End If
        ' Marks the key handled only when it came from a text box.
        e.Handled = sender IsNot Me

    End Sub

    Private Sub SaveVareinfoToFile()

        lbl_Meldinger.Text = "Lagrer..."
        lbl_Meldinger.Invalidate()

        Dim strFilename As String = "\Backup\Dorterix\Data.txt"
        ' Opens in append mode, so each save adds one "code,quantity" line in UTF-7.
        Dim sw As New StreamWriter(strFilename, True, System.Text.Encoding.UTF7)
        Try
            sw.WriteLine(txtBox_Varenummer.Text + "," + txtBox_Antall.Text)
        Finally
            sw.Close()
            lbl_Meldinger.Text = "Lagret"
        End Try
        lbl_Meldinger.Invalidate()

    End Sub


    Public Function DoSaveVareInfo() As Boolean

        ' Only the length is checked here. On the scan path with miAntall1 checked, the quantity
        ' is "1".
        If Len(txtBox_Antall.Text) > 5 Then
            lbl_Meldinger.Text = "Ugyldig antall"
            txtBox_Antall.Focus()
            txtBox_Antall.SelectAll()

            Return False
        End If

        SaveVareinfoToFile()
        ' Resets the quantity to 1 for the next item while single-quantity mode is on.
        If miAntall1.Checked Then
            txtBox_Antall.Text = "1"
        Else
            txtBox_Antall.Text = ""
        End If
        lbl_Varebeskrivelse.Text = ""
        lbl_Pris.Text = ""
        txtBox_Varenummer.Focus()
        txtBox_Varenummer.SelectAll()

        Return True    'ok, saved

    End Function

    Public Function DoConfirmSave() As Boolean
        'check if we are trying to save an unknown

        Dim result As DialogResult
        Dim nextStep As Boolean = True
        ' Relies on FindInTextFile writing "Ikke funnet" into the description on a miss. Only
        ' unknown codes prompt; answering No blocks the save.
        If lbl_Varebeskrivelse.Text = "Ikke funnet" Then
            result = MessageBox.Show("Lagre ukjent vare?", "Ikke funnet", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            If result = DialogResult.No Then
                nextStep = False
            End If
        End If

        Return nextStep

    End Function


    ''' <summary>
    ''' Returns a Boolean as Object. Records must be sorted by their 15-character code in the same
    ''' order as the "&lt;" string comparison, or the search misses.
    ''' </summary>
    Public Function FindInTextFile(ByVal s As String) As Object

        Dim strFilename As Object = "\Backup\Dorterix\Vare.txt"
        Dim bufferSize As Integer = Recordsize

        ' VB array bounds are inclusive, so this holds 58 bytes; only the first 57 are filled.
        Dim readBytes(bufferSize) As Byte

        Dim UTF As New UTF7Encoding
        Dim success As Boolean = False
        Dim eof As Boolean = False

        ' Pads to the fixed code width. Input longer than 15 characters cannot equal any
        ' 15-character field, so it is never found.
        If s.Length < 15 Then
            s = s.PadRight(15)
        End If

        'open textfile
        Dim fr As FileStream = New FileStream(strFilename, FileMode.Open)
        Try
            ' A partial record would throw off the record-boundary arithmetic, so the lookup is
            ' refused. Finally still closes the file.
            If fr.Length Mod Recordsize <> 0 Then
                lbl_Meldinger.Text = "Filstørrelsen må være delelig med " & Recordsize.ToString
                Return False
            End If
            upper = fr.Length
            lower = 0

            ' Example: with 570 bytes, (0+570)/2=285, which is on a boundary, so record 5 is
            ' probed first.
            current = (lower + upper) / 2
            current -= current Mod Recordsize

            fr.Seek(0, SeekOrigin.Begin)


            'binary search through the fixed size records
            'quit at first result, then set success
            While Not (success Or eof)
                fr.Position = current
                fr.Read(readBytes, 0, Recordsize)

                Dim currentProduct As String = UTF.GetString(readBytes, 0, 15)

                If currentProduct = s Then
                    'found it
                    success = True
                Else
                    If currentProduct < s Then
                        'go up in file
                        GetPosition(True)
                    Else
                        GetPosition(False)
                    End If
                End If
                ' The loop ends on a match, or when the window has crossed and the code is absent.
                eof = lower > upper
            End While

        Finally
            fr.Close()
            fr = Nothing
        End Try


        'fill in description and price

        If success Then
            ' readBytes still holds the matching record, so its fixed fields are sliced out
            ' directly.
            lbl_Varebeskrivelse.Text = UTF.GetString(readBytes, 15, 30)
            lbl_Pris.Text = "Pris:" & UTF.GetString(readBytes, 45, 10)
            'set focus to antall if visible
            If txtBox_Antall.Visible Then
                txtBox_Antall.Focus()
                txtBox_Antall.SelectAll()
            End If
            lbl_Meldinger.Text = ""

        Else
            'not found
            Dim beeper As New Beeper
            ' Gives an audible signal on a miss; the beeper is disposed right after.
            beeper.Beep(100, 3000)

            lbl_Meldinger.Text = "Vare ikke funnet"
            lbl_Varebeskrivelse.Text = "Ikke funnet"
            lbl_Pris.Text = ""

            beeper.Dispose()

        End If

        Return success

    End Function

    Private Sub ClearInfo()
        ' Keeps quantity 1 in single-quantity mode.
        If Not miAntall1.Checked Then
            txtBox_Antall.Text = ""
        End If
        txtBox_Varenummer.Text = ""
        lbl_Meldinger.Text = "Tast eller scan..."

    End Sub

    Private Sub txtBox_Varenummer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBox_Varenummer.GotFocus

        If txtBox_Varenummer.Text = "" Then
            lbl_Varebeskrivelse.Text = ""
        End If
        ' Scans are accepted only while the code box has focus; LostFocus turns the laser off
        ' again.
        _barcodeLaser.ScannerEnabled = True
        lbl_Meldinger.Text = "Tast eller scan..."
        Invalidate()
    End Sub

    Private Sub txtBox_Varenummer_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBox_Varenummer.LostFocus
        _barcodeLaser.ScannerEnabled = False
    End Sub

    Private Sub txtBox_Antall_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBox_Antall.GotFocus
        ' Re-runs the lookup so the labels match the code being counted.
        FindInTextFile(txtBox_Varenummer.Text)
        lbl_Meldinger.Text = "Tast antall"

    End Sub

    Private Sub DataCapture_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Releases the laser when the form closes.
        _barcodeLaser.Dispose()
    End Sub

    Private Sub txtBox_Varenummer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBox_Varenummer.TextChanged

        'make it possible to reach form without a reader
        If Len(txtBox_Varenummer.Text) = 15 Then
            'look up price
            FindInTextFile(txtBox_Varenummer.Text)
        ElseIf Len(txtBox_Varenummer.Text) < 15 Then
            lbl_Varebeskrivelse.Text = ""
            lbl_Pris.Text = ""
        Else
            lbl_Pris.Text = ""
        End If
    End Sub

    Private Sub Label1_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub txtBox_Antall_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBox_Antall.TextChanged

    End Sub

    Private Sub lbl_Pris_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_Pris.ParentChanged

    End Sub

    Private Sub miAntall1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub miAntall1_CheckStateChanged_1(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Turning single-quantity mode on presets the quantity and returns to the code box.
    ''' </summary>
    Private Sub miAntall1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAntall1.Click
        'toggle checked state
        miAntall1.Checked = Not miAntall1.Checked
        If miAntall1.Checked Then
            txtBox_Antall.Text = "1"
        End If
        txtBox_Varenummer.Focus()
        txtBox_Varenummer.SelectAll()

    End Sub

    Private Sub Label2_ParentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.ParentChanged

    End Sub
End Class
