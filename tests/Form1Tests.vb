Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Reflection

' Drives Form1 as a user does, by clicking its own buttons, with the DSOSDK.dll stand-in that the
' build puts beside the tests.
Public Class Form1Tests
    Implements IDisposable

    ' The test's signal: channel 1 a 2-division sine of 1 cycle (2 V at 0.1 V/div, probe 10),
    ' channel 2 a 4-division sine of 1.25 cycles (8 V at 0.2 V/div, probe 10).
    Private Shared ReadOnly TestIni As String = WriteIni("RecordLength=1000", _
        "Ch1VoltDiv_uV=100000", "Ch1Probe=10", "Ch1Amplitude_uV=2000000", "Ch1Cycles=1", _
        "Ch2VoltDiv_uV=200000", "Ch2Probe=10", "Ch2Amplitude_uV=8000000", "Ch2Cycles=1.25")

    Private form As New Form1()

    Public Sub New()
        form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    Private Shared Function WriteIni(ByVal ParamArray lines() As String) As String
        Dim path As String = IO.Path.GetTempFileName()
        File.WriteAllLines(path, lines)
        Return path
    End Function

    Private Sub Click(ByVal name As String)
        CType(form.Controls(name), Button).PerformClick()
    End Sub

    Private Function EnabledButtons() As String
        Return String.Join(" ", {"bnInit", "bnSCapture", "bnRCapture", "bnStop", "bnShutdown"}.Where(Function(name) form.Controls(name).Enabled))
    End Function

    Private Sub ReadIni(ByVal path As String)
        form.Controls("edIniDirectory").Text = path
        Click("bnReadINI")
    End Sub

    ' Pumps the form's messages, Timer1's ticks among them, until the condition holds or 5 s pass.
    Private Sub PumpUntil(ByVal condition As Func(Of Boolean))
        Dim deadline As DateTime = DateTime.Now.AddSeconds(5)
        Do Until condition() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' Clicks the button and returns the text of the message box that the click shows, closing it.
    Private Function BoxShownBy(ByVal name As String) As String
        Dim text As String = Nothing
        Using watcher As New Timer With {.Interval = 100}
            AddHandler watcher.Tick, Sub()
                                         Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(open) open IsNot form)
                                         If box Is Nothing Then Return
                                         watcher.Stop()
                                         text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
                                         box.Close()
                                     End Sub
            watcher.Start()
            Click(name)
        End Using
        Return text
    End Function

    ' The rows of the plot area in which the form, as painted now, has a pixel of the colour in
    ' the given columns (in any column when none are given).
    Private Function RowsOf(ByVal colour As Color, ByVal ParamArray columns() As Integer) As List(Of Integer)
        Dim plot As Rectangle = form.Controls("picWaveform").Bounds
        If columns.Length = 0 Then columns = Enumerable.Range(plot.Left, plot.Width + 1).ToArray()
        Dim rows As New List(Of Integer)
        Using shot As New Bitmap(form.ClientSize.Width, form.ClientSize.Height)
            form.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
            For y As Integer = plot.Top To plot.Bottom
                For Each x As Integer In columns
                    If shot.GetPixel(x, y).ToArgb() = colour.ToArgb() Then
                        rows.Add(y)
                        Exit For
                    End If
                Next
            Next
        End Using
        Return rows
    End Function

    <Fact>
    Public Sub InitialEnablesTheCaptureControls()
        Click("bnInit")
        Assert.Equal("bnSCapture bnRCapture bnShutdown", EnabledButtons())
    End Sub

    <Fact>
    Public Sub ReadIniFileOfAMissingFileShowsTheError()
        Click("bnInit")
        form.Controls("edIniDirectory").Text = Path.Combine(Path.GetTempPath(), "missing.ini")
        Assert.Equal("Ini Read Error", BoxShownBy("bnReadINI"))
    End Sub

    <Fact>
    Public Sub SingleCaptureDrawsTheSignalAndGivesTheControlsBack()
        Click("bnInit")
        ReadIni(TestIni)
        Click("bnSCapture")
        Assert.Equal("bnStop", EnabledButtons())
        PumpUntil(Function() form.Controls("bnSCapture").Enabled)
        Assert.Equal("bnSCapture bnRCapture bnShutdown", EnabledButtons())

        ' Channel 1 swings 2 of the 5 divisions above and below the centre line, channel 2 4.
        Dim plot As Rectangle = form.Controls("picWaveform").Bounds
        Dim centre As Double = (plot.Top + plot.Bottom) / 2
        For Each trace In {New With {.Colour = Color.Yellow, .Divisions = 2}, New With {.Colour = Color.Cyan, .Divisions = 4}}
            Dim rows As List(Of Integer) = RowsOf(trace.Colour)
            Dim swing As Double = trace.Divisions / 5 * plot.Height / 2
            Assert.InRange(rows.Min(), centre - swing - 2, centre - swing + 2)
            Assert.InRange(rows.Max(), centre + swing - 2, centre + swing + 2)
        Next
    End Sub

    ' Each trace ends at the right edge on its own last sample, with no jump there to the other
    ' channel's first sample or to the centre line.
    <Fact>
    Public Sub EachTraceEndsOnItsOwnLastSample()
        Click("bnInit")
        ReadIni(TestIni)
        Click("bnSCapture")
        PumpUntil(Function() form.Controls("bnSCapture").Enabled)
        Dim plot As Rectangle = form.Controls("picWaveform").Bounds
        For Each colour As Color In {Color.Yellow, Color.Cyan}
            Dim rows As List(Of Integer) = RowsOf(colour, plot.Right - 1, plot.Right)
            Assert.InRange(If(rows.Count = 0, 0, rows.Max() - rows.Min()), 0, 5)
        Next
    End Sub

    <Fact>
    Public Sub RepeatCaptureRedrawsUntilStop()
        Click("bnInit")
        ReadIni(TestIni)
        Click("bnRCapture")
        Dim traces As New HashSet(Of String)
        PumpUntil(Function() traces.Add(String.Join(",", RowsOf(Color.Cyan, 100))) AndAlso traces.Count > 2)
        Assert.True(traces.Count > 2, "the trace was not redrawn")
        Click("bnStop")
        Assert.Equal("bnSCapture bnRCapture bnShutdown", EnabledButtons())
    End Sub

    <Fact>
    Public Sub ShutdownLeavesOnlyInitial()
        Click("bnInit")
        Click("bnShutdown")
        Assert.Equal("bnInit", EnabledButtons())
    End Sub

    <Fact>
    Public Sub ClosingTheWindowShutsTheDeviceDown()
        Click("bnInit")
        form.Close()
        form = New Form1()
        form.Show()
        Assert.Equal("Capture Start Error", BoxShownBy("bnSCapture"))
    End Sub

End Class
