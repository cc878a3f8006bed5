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

    Private Const A4Portrait As Integer = 9, A3 As Integer = 4

    Private Shared ReadOnly pdf As String = Path.Combine(Path.GetTempPath(), "irscs-12-pages.pdf")
    Private ReadOnly form As New Form1
    Private ReadOnly placed As New StringWriter
    Private ReadOnly consoleOut As TextWriter = Console.Out

    Public Sub New()
        WritePdf(12)
        form.Show()
        Application.DoEvents()
        Console.SetOut(placed)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Console.SetOut(consoleOut)
        form.Close()
    End Sub

    <Fact>
    Public Sub StartsWithOnlyTheFileButtonActive()
        AssertStartingState()
    End Sub

    <Fact>
    Public Sub AOnePageBookletResetsTheFormAndPlacesNothing()
        Assert.Empty(Impose(A4Portrait, 4, 4, A3, form.Button9))
        AssertStartingState()
        Assert.Equal("Importation terminée...Importation is finished", form.TextBox1.Text)
    End Sub

    ''' <summary>Only the file button is active, both lists on their first item, pages 1 to 2.</summary>
    Private Sub AssertStartingState()
        Assert.True(form.Button1.Enabled)
        Assert.Equal({False, False, False, False, False, False}, Layouts().Select(Function(b) b.Enabled))
        Assert.Equal({0, 0}, {form.ComboBox1.SelectedIndex, form.ComboBox2.SelectedIndex})
        Assert.Equal({False, False}, {form.ComboBox1.Enabled, form.ComboBox2.Enabled})
        Assert.Equal({1D, 2D}, {form.NumericUpDown1.Value, form.NumericUpDown2.Value})
        Assert.Equal({False, False}, {form.NumericUpDown1.Enabled, form.NumericUpDown2.Enabled})
        Assert.Equal("", form.TextBox4.Text)
    End Sub

    Private Function Layouts() As Button()
        Return {form.Button2, form.Button3, form.Button4, form.Button5, form.Button9, form.Button6}
    End Function

    ''' <summary>Chooses the PDF in Button1's dialog: its file name box takes the path, then Open.</summary>
    Private Sub ChooseFile()
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot form)
                If dialog Is Nothing Then Return
                timer.Stop()
                dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "").Text = pdf
                dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
            End Sub
        timer.Start()
        form.Button1.PerformClick()
        timer.Dispose()
    End Sub

    ''' <summary>Runs a layout as a user does and returns what was placed, one line a PDF page.</summary>
    Private Function Impose(source As Integer, first As Integer, last As Integer, target As Integer, layout As Button) As String()
        ChooseFile()
        form.ComboBox1.SelectedIndex = source
        form.NumericUpDown1.Value = first
        form.NumericUpDown2.Value = last
        form.ComboBox2.SelectedIndex = target
        layout.PerformClick()
        Return placed.ToString().Replace(pdf & " ", "").Split({vbLf, vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Writes a PDF of the given number of empty A4 pages.</summary>
    Private Shared Sub WritePdf(pages As Integer)
        Dim objects As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>",
            "<< /Type /Pages /Kids [" & String.Join(" ", Enumerable.Range(3, pages).Select(Function(n) n & " 0 R")) & "] /Count " & pages & " >>"}
        objects.AddRange(Enumerable.Repeat("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] >>", pages))
        Dim text As New StringBuilder("%PDF-1.4" & vbLf)
        Dim offsets As New List(Of Integer)
        For i = 0 To objects.Count - 1
            offsets.Add(text.Length)
            text.Append(i + 1 & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
        Next
        Dim xref As Integer = text.Length
        text.Append("xref" & vbLf & "0 " & objects.Count + 1 & vbLf & "0000000000 65535 f " & vbLf)
        offsets.ForEach(Sub(offset) text.Append(offset.ToString("D10") & " 00000 n " & vbLf))
        text.Append("trailer" & vbLf & "<< /Size " & objects.Count + 1 & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        File.WriteAllText(pdf, text.ToString())
    End Sub

End Class
