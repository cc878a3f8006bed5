Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Windows.Forms
Imports Xunit

' Forms and Console.Out are shared, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real Form1 as a user does: the form shown, its controls set, its buttons clicked.
''' The host is reached through Form1's own CreateObject call, and the lines that its stand-in
''' prints for each placed PDF page are read back, with the file path left out.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private Const A3Portrait As Integer = 7, A4Portrait As Integer = 9, A4Landscape As Integer = 10, A5Portrait As Integer = 11, A6Portrait As Integer = 13
    Private Const A3 As Integer = 4, A4 As Integer = 5

    ''' <summary>
    ''' Every test instance rewrites this one temp path, and Impose strips the path plus its
    ''' trailing space from each printed line, so expected lines read "page s: page p at x,y".
    ''' </summary>
    Private Shared ReadOnly pdf As String = Path.Combine(Path.GetTempPath(), "irscs-12-pages.pdf")
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own form and its own empty
    ''' writer.
    ''' </summary>
    Private ReadOnly form As New Form1
    Private ReadOnly placed As New StringWriter
    ''' <summary>
    ''' Kept before the constructor redirects Console, so that Dispose can put the real output back.
    ''' </summary>
    Private ReadOnly consoleOut As TextWriter = Console.Out

    ''' <summary>
    ''' The order matters here: the 12-page PDF exists before any dialog can pick it, and the form
    ''' is shown and pumped before controls are set. Console is redirected last, so only what the
    ''' layouts print is captured.
    ''' </summary>
    Public Sub New()
        WritePdf(12)
        form.Show()
        Application.DoEvents()
        Console.SetOut(placed)
    End Sub

    ''' <summary>
    ''' Console is restored first, so that anything printed while the form closes goes to the real
    ''' output and not to the captured lines.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Console.SetOut(consoleOut)
        form.Close()
    End Sub

    <Fact>
    Public Sub StartsWithOnlyTheFileButtonActive()
        AssertStartingState()
    End Sub

    <Fact>
    Public Sub ChoosingThePdfShowsItsPathAndUnlocksSizeAndRange()
        ChooseFile()
        Assert.Equal(pdf, form.TextBox4.Text)
        ' Choosing the file turns on the source list and both page bounds, but the target list
        ' stays off until a source size is chosen.
        Assert.Equal({True, True, True}, {form.ComboBox1.Enabled, form.NumericUpDown1.Enabled, form.NumericUpDown2.Enabled})
        Assert.False(form.ComboBox2.Enabled)
    End Sub

    <Fact>
    Public Sub ChoosingTheSourceSizeUnlocksTheTargetList()
        ChooseFile()
        form.ComboBox1.SelectedIndex = A4Portrait
        Assert.True(form.ComboBox2.Enabled)
        Assert.Equal(0, form.ComboBox2.SelectedIndex)
        ' The target list starts on its first item, and no layout button is on until a target is
        ' picked.
        Assert.Equal("000000", LayoutsOn())
    End Sub

    <Fact>
    Public Sub ChoosingTheTargetSizeTurnsOnTheLayoutsThatFit()
        ChooseFile()
        form.ComboBox1.SelectedIndex = A4Portrait
        form.ComboBox2.SelectedIndex = A3
        Assert.Equal("111111", LayoutsOn())
        Assert.StartsWith("2 page du fichier pdf sur un nouveau document InDesign au format A3", form.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub RailwayFillsEachSheetRowByRow()
        ' Pages 3 to 12 are ten pages at four a sheet, so three sheets are used and the last holds
        ' two. The offsets 148 and 210 are the width and height of an A5 portrait page in
        ' millimetres.
        Assert.Equal({"page 1: page 3 at 0,0", "page 1: page 4 at 148,0", "page 1: page 5 at 0,210", "page 1: page 6 at 148,210",
                      "page 2: page 7 at 0,0", "page 2: page 8 at 148,0", "page 2: page 9 at 0,210", "page 2: page 10 at 148,210",
                      "page 3: page 11 at 0,0", "page 3: page 12 at 148,0"},
                     Impose(A5Portrait, 3, 12, A3, form.Button2))
    End Sub

    <Fact>
    Public Sub SameCopiesRepeatOnePdfPageOnEachSheet()
        ' A4 landscape fits twice on A3, at y 0 and y 210. Each PDF page from 2 to 4 fills both
        ' cells of its own sheet.
        Assert.Equal({"page 1: page 2 at 0,0", "page 1: page 2 at 0,210", "page 2: page 3 at 0,0", "page 2: page 3 at 0,210",
                      "page 3: page 4 at 0,0", "page 3: page 4 at 0,210"},
                     Impose(A4Landscape, 2, 4, A3, form.Button3))
    End Sub

    <Fact>
    Public Sub PilesRectoPutOneRunOfPagesInEachCell()
        ' Seven pages in four cells give runs of two. The first cell gets 1 and 2 down the sheets,
        ' the next gets 3 and 4, and the last cell of sheet 2 stays empty.
        Assert.Equal({"page 1: page 1 at 0,0", "page 1: page 3 at 148,0", "page 1: page 5 at 0,210", "page 1: page 7 at 148,210",
                      "page 2: page 2 at 0,0", "page 2: page 4 at 148,0", "page 2: page 6 at 0,210"},
                     Impose(A5Portrait, 1, 7, A3, form.Button4))
    End Sub

    <Fact>
    Public Sub PilesRectoVersoMirrorTheBacks()
        ' The first cell's run is pages 1 to 4 over four sheets, and on the backs (sheets 2 and 4)
        ' it moves from x 0 to x 210. Page 5 starts the second cell's run.
        Assert.Equal({"page 1: page 1 at 0,0", "page 1: page 5 at 210,0", "page 2: page 2 at 210,0",
                      "page 3: page 3 at 0,0", "page 4: page 4 at 210,0"},
                     Impose(A4Portrait, 1, 5, A3, form.Button5))
    End Sub

    <Fact>
    Public Sub NestedBookletsLeaveTheOuterPaddingBlank()
        ' Six pages are padded to eight. The two blank pages fall on the outer sheets, facing
        ' pages 1 and 2, and pages 3 to 6 fill the inner sheet front and back.
        Assert.Equal({"page 1: page 1 at 210,0", "page 2: page 2 at 0,0", "page 3: page 6 at 0,0", "page 3: page 3 at 210,0",
                      "page 4: page 5 at 210,0", "page 4: page 4 at 0,0"},
                     Impose(A4Portrait, 1, 6, A3, form.Button9))
    End Sub

    <Fact>
    Public Sub ContinuousBookletsFoldEachLeafInOrder()
        ' Pages 3 to 6 fold into one leaf: 6 and 3 on the front, 4 and 5 on the back. Pages 7 and
        ' 8 start the next leaf, with their partners left empty.
        Assert.Equal({"page 1: page 6 at 0,0", "page 1: page 3 at 210,0", "page 2: page 4 at 0,0", "page 2: page 5 at 210,0",
                      "page 3: page 7 at 210,0", "page 4: page 8 at 0,0"},
                     Impose(A4Portrait, 3, 8, A3, form.Button6))
    End Sub

    <Fact>
    Public Sub ALayoutPutsTheHostPreferencesBackAndResetsTheForm()
        ' The host keeps its preferences in shared fields, so this late-bound object reads and
        ' writes the same values that Form1's own host object uses.
        Dim host As Object = CreateObject("InDesign.Application.CS")
        ' The user's own preferences, none of them what a layout sets.
        host.ViewPreferences.HorizontalMeasurementUnits = InDesign.idMeasurementUnits.idPoints
        host.ViewPreferences.VerticalMeasurementUnits = InDesign.idMeasurementUnits.idPoints
        host.ViewPreferences.RulerOrigin = InDesign.idRulerOrigin.idSpreadOrigin
        host.MarginPreferences.Top = 1 : host.MarginPreferences.Bottom = 2 : host.MarginPreferences.Left = 3 : host.MarginPreferences.Right = 4
        Impose(A4Portrait, 3, 4, A4, form.Button2)
        ' After the layout, every view and margin preference must equal what the test set before
        ' it.
        Assert.Equal({InDesign.idMeasurementUnits.idPoints, InDesign.idMeasurementUnits.idPoints, InDesign.idRulerOrigin.idSpreadOrigin, 1.0, 2.0, 3.0, 4.0},
                     {host.ViewPreferences.HorizontalMeasurementUnits, host.ViewPreferences.VerticalMeasurementUnits,
                      host.ViewPreferences.RulerOrigin, host.MarginPreferences.Top, host.MarginPreferences.Bottom,
                      host.MarginPreferences.Left, host.MarginPreferences.Right})
        AssertStartingState()
        Assert.Equal("Importation terminée...Importation is finished", form.TextBox1.Text)
    End Sub

    <Fact>
    Public Sub AOnePageBookletResetsTheFormAndPlacesNothing()
        ' A range of one page, 4 to 4, gives no booklet. The form still resets and reports the
        ' import as finished.
        Assert.Empty(Impose(A4Portrait, 4, 4, A3, form.Button9))
        AssertStartingState()
        Assert.Equal("Importation terminée...Importation is finished", form.TextBox1.Text)
        ' The captured lines build up across both Impose calls and are never cleared, so this
        ' second empty result also shows that the first call printed nothing.
        Assert.Empty(Impose(A4Portrait, 7, 7, A3, form.Button6))
        AssertStartingState()
    End Sub

    ''' <summary>The target goes through A3 first, so that "choisir" is a change too.</summary>
    <Theory>
    <InlineData(A4Portrait, A4, "100000")>
    <InlineData(A4Landscape, A3, "111100")>
    <InlineData(A5Portrait, A3, "111100")>
    <InlineData(A3Portrait, A4, "000000")>
    <InlineData(A4Portrait, 0, "000000")>
    Public Sub TheTargetSizeTurnsOnOnlyTheLayoutsThatFit(source As Integer, target As Integer, expected As String)
        ChooseFile()
        form.ComboBox1.SelectedIndex = source
        form.ComboBox2.SelectedIndex = A3
        ' Moving the target through A3 first means that index 0 is a real change of selection too,
        ' and that case must turn every layout off.
        form.ComboBox2.SelectedIndex = target
        Assert.Equal(expected, LayoutsOn())
    End Sub

    <Fact>
    Public Sub AnOddPowerTurnsTheTargetAQuarterTurn()
        ' Eight A6 portrait pages on A3: the sheet lies landscape, two rows of four.
        Assert.Equal({"page 1: page 1 at 0,0", "page 1: page 2 at 105,0", "page 1: page 3 at 210,0", "page 1: page 4 at 315,0",
                      "page 1: page 5 at 0,148", "page 1: page 6 at 105,148", "page 1: page 7 at 210,148", "page 1: page 8 at 315,148"},
                     Impose(A6Portrait, 1, 8, A3, form.Button2))
    End Sub

    <Fact>
    Public Sub ANewSourceSizeResetsTheTargetList()
        ChooseFile()
        form.ComboBox1.SelectedIndex = A4Portrait
        form.ComboBox2.SelectedIndex = A3
        ' A new source size sends the target back to its first item and clears the message box.
        ' Putting the source back on its first item then locks the target list.
        form.ComboBox1.SelectedIndex = A5Portrait
        Assert.Equal({True, 0}, {form.ComboBox2.Enabled, form.ComboBox2.SelectedIndex})
        Assert.Equal("000000", LayoutsOn())
        Assert.Equal("", form.TextBox1.Text)
        form.ComboBox1.SelectedIndex = 0
        Assert.False(form.ComboBox2.Enabled)
    End Sub

    ''' <summary>Only the file button is active, both lists on their first item, pages 1 to 2.</summary>
    Private Sub AssertStartingState()
        Assert.True(form.Button1.Enabled)
        Assert.Equal("000000", LayoutsOn())
        Assert.Equal({0, 0}, {form.ComboBox1.SelectedIndex, form.ComboBox2.SelectedIndex})
        Assert.Equal({False, False}, {form.ComboBox1.Enabled, form.ComboBox2.Enabled})
        Assert.Equal({1D, 2D}, {form.NumericUpDown1.Value, form.NumericUpDown2.Value})
        Assert.Equal({False, False}, {form.NumericUpDown1.Enabled, form.NumericUpDown2.Enabled})
        Assert.Equal("", form.TextBox4.Text)
    End Sub

    ''' <summary>
    ''' 1 or 0 for each layout: railway, same copies, piles recto, piles recto-verso, nested
    ''' booklets, continuous booklets.
    ''' </summary>
    Private Function LayoutsOn() As String
        ' The buttons are listed in layout order, not in name order, so Button9 (nested booklets)
        ' comes before Button6 (continuous booklets).
        Return String.Concat({form.Button2, form.Button3, form.Button4, form.Button5, form.Button9, form.Button6}.Select(Function(b) If(b.Enabled, "1", "0")))
    End Function

    ''' <summary>Chooses the PDF in Button1's dialog: its file name box takes the path, then Open.</summary>
    Private Sub ChooseFile()
        ' The timer starts before the click, because its ticks keep coming from the open dialog's
        ' message loop while PerformClick has not returned.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot form)
                If dialog Is Nothing Then Return
                ' Stopping on the first tick that finds the dialog keeps the path from being typed
                ' and Open clicked a second time.
                timer.Stop()
                ' The first combo box with empty text is taken as the file name box.
                dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = pdf
                dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
            End Sub
        timer.Start()
        form.Button1.PerformClick()
        timer.Dispose()
    End Sub

    ''' <summary>Runs a layout as a user does and returns what was placed, one line a PDF page.</summary>
    Private Function Impose(source As Integer, first As Integer, last As Integer, target As Integer, layout As Button) As String()
        ' The target is set last, because choosing it is what turns the layout buttons on. The
        ' file comes first, because it unlocks the other controls.
        ChooseFile()
        form.ComboBox1.SelectedIndex = source
        form.NumericUpDown1.Value = first
        form.NumericUpDown2.Value = last
        form.ComboBox2.SelectedIndex = target
        layout.PerformClick()
        ' This returns everything printed since the constructor, split on either line ending with
        ' empty entries dropped.
        Return placed.ToString().Replace(pdf & " ", "").Split({vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Writes a PDF of the given number of empty A4 pages.</summary>
    Private Shared Sub WritePdf(pages As Integer)
        ' Object 1 is the catalog and object 2 the page tree. Objects 3 to pages+2 are the pages,
        ' which is why Kids counts from 3.
        Dim objects As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>",
            "<< /Type /Pages /Kids [" & String.Join(" ", Enumerable.Range(3, pages).Select(Function(n) n & " 0 R")) & "] /Count " & pages & " >>"}
        ' A media box of 595 by 842 points is an A4 page.
        objects.AddRange(Enumerable.Repeat("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] >>", pages))
        Dim text As New StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        For i = 0 To objects.Count - 1
            ' Each offset is the character count before its object. The text is all ASCII and
            ' WriteAllText writes UTF-8 without a byte order mark, so character counts equal byte
            ' counts.
            offsets.Add(text.Length)
            text.Append(i + 1 & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref As Integer = text.Length
        text.Append("xref" & vbLf & "0 " & objects.Count + 1 & vbLf & "0000000000 65535 f " & vbLf)
        ' Every cross-reference entry is ten digits, a space, "00000", " n " and a line feed,
        ' which makes exactly 20 bytes. With 12 pages there are 14 objects, so the table starts at
        ' "0 15".
        offsets.ForEach(Sub(offset) text.Append(offset.ToString("D10") & " 00000 n " & vbLf))
        text.Append("trailer" & vbLf & "<< /Size " & objects.Count + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        File.WriteAllText(pdf, text.ToString())
    End Sub

End Class
