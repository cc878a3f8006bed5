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

    Private Const A4Portrait As Integer = 9, A4Landscape As Integer = 10, A5Portrait As Integer = 11
    Private Const A3 As Integer = 4, A4 As Integer = 5

    Private Shared ReadOnly pdf As String = Path.Combine(Path.GetTempPath(), "irscs-12-pages.pdf")
    Private ReadOnly form As New Form1
    Private ReadOnly placed As New StringWriter
    Private ReadOnly consoleOut As TextWriter = Console.Out

    Public Sub New()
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

End Class
