Imports System.Reflection
Imports NAudio.Dsp

''' <summary>
''' Tests FormMain's controls and the audio and drawing helpers it relies on, driving each directly
''' rather than through a running message loop. `Input` calls a control's protected input handlers
''' by reflection, so trackbar and mouse behaviour can be checked without real input events; the
''' waveform toggle is the only test that uses a simulated user click. The rate trackbar checks show
''' that its Value maps to the rate label as Value / 10 and is clamped to the range 0 to 20.
''' </summary>
Public Class ControlsTests
    ' Calls a control's own input handler (OnMouseWheel, OnKeyDown, ...), as the message loop does.
    Friend Shared Sub Input(c As Control, handler As String, e As EventArgs)
        ' GetMethod returns Nothing for a misspelt or public handler name, so the Invoke then
        ' throws a NullReferenceException rather than skipping the input.
        c.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {e})
    End Sub

    <Fact>
    Public Sub RateBarWheelKeysAndRightClickRaiseScrollWithinRange()
        Dim f = Ui.Main()
        Ui.Run(Sub()
                   Dim bar = f.CustomTrackbar3
                   ' From 19, a delta of 240 is two 120-unit notches, which would reach 21, so the
                   ' value is clamped to 20, and 20 / 10 gives "2 x".
                   bar.Value = 19
                   ' Two notches up pass Maximum 20: the value stops there and Scroll sets the rate.
                   Input(bar, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 5, 5, 240))
                   Assert.Equal(20.0, bar.Value)
                   Assert.Equal("Rate: 2 x", f.LblRate.Text)
                   bar.Value = 3
                   ' PageDown from 3 stops at the minimum, 0, which the label shows as "0 x".
                   Input(bar, "OnKeyDown", New KeyEventArgs(Keys.PageDown))
                   Assert.Equal(0.0, bar.Value)
                   Assert.Equal("Rate: 0 x", f.LblRate.Text)
                   ' FormMain's right click handler resets the value; the press's end reports it.
                   Dim right As New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)
                   ' The full down, click, up sequence is sent because the reset and the Scroll
                   ' report happen in different handlers.
                   Input(bar, "OnMouseDown", right)
                   Input(bar, "OnMouseClick", right)
                   Input(bar, "OnMouseUp", right)
                   Assert.Equal(10.0, bar.Value)
                   Assert.Equal("Rate: 1 x", f.LblRate.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SampleAggregatorPeaksInTheSinesBin()
        ' 93 × 44100 / 4096 ≈ 1001.3 Hz fits exactly 93 periods into each 4096-sample block, so
        ' the energy falls in bin 93 alone.
        Const n As Integer = 4096, rate As Integer = 44100, bin As Integer = 93
        Dim agg As New SampleAggregator(n) With {.PerformFFT = True}
        Dim peaks As New List(Of Integer)
        AddHandler agg.FftCalculated, Sub(s, e)
                                          ' Only the first n / 2 bins are searched; for a real
                                          ' input the upper half mirrors them.
                                          Dim mags = e.Result.Take(n \ 2).Select(Function(c) Math.Sqrt(c.X * c.X + c.Y * c.Y)).ToList()
                                          peaks.Add(mags.IndexOf(mags.Max()))
                                      End Sub
        ' 2n samples fill two blocks, so the assertion expects exactly two FFT results.
        For i As Integer = 0 To 2 * n - 1
            agg.Add(CSng(0.5 * Math.Sin(2 * Math.PI * (bin * rate / n) * i / rate)))
        Next
        Assert.Equal({bin, bin}, peaks)
    End Sub

    <Fact>
    Public Sub LockBitmapWritesThePixelsItIsTold()
        Using bmp As New Bitmap(5, 4)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.White)
            End Using
            Dim lb As New LockBitmap(bmp)
            lb.LockBits()
            lb.SetPixel(0, 0, Color.Blue)
            lb.SetPixel(4, 3, Color.Red)
            lb.UnlockBits()
            lb.Dispose()
            ' Both opposite corners are checked to catch a wrong stride or offset; the untouched
            ' pixel at (2, 2) must stay white.
            Assert.Equal(Color.Blue.ToArgb, bmp.GetPixel(0, 0).ToArgb)
            Assert.Equal(Color.Red.ToArgb, bmp.GetPixel(4, 3).ToArgb)
            Assert.Equal(Color.White.ToArgb, bmp.GetPixel(2, 2).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub StereoWaveformKeepsOneColumnPerPixelOfWidth()
        Ui.Run(Sub()
                   Dim p As New StereoWaveformPainter With {.Size = New Size(20, 40), .DrawMode = StereoWaveformPainter.DisplayMode.Point,
                       .Plot = StereoWaveformPainter.Plotmode.PlusMinus, .ForeColor = Color.White, .BackColor = Color.Black}
                   ' Five full-scale columns (drawn at the top row), then a width of silent ones
                   ' (drawn on the left channel's centre row 10) scroll them out.
                   For i As Integer = 1 To 5
                       p.AddLeftRight(1, 1)
                   Next
                   For i As Integer = 1 To 20
                       p.AddLeftRight(0, 0)
                   Next
                   Using bmp As New Bitmap(20, 40)
                       p.DrawToBitmap(bmp, New Rectangle(0, 0, 20, 40))
                       ' Every x is checked, so a leftover full-scale column or an undrawn silent
                       ' one fails the test.
                       For x As Integer = 0 To 19
                           Assert.Equal(Color.Black.ToArgb, bmp.GetPixel(x, 0).ToArgb)
                           Assert.Equal(Color.White.ToArgb, bmp.GetPixel(x, 10).ToArgb)
                       Next
                   End Using
                   p.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub WaveformLeftClickTogglesFullSize()
        Dim f = Ui.Main()
        ' A user's left click on the waveform; the panel's designed size is the toggle's state.
        Dim click = Sub() Ui.Click(f.StereoWaveformPainter1, Function(s) New Point(100, 20))
        click()
        Assert.True(Ui.WaitFor(Function() f.PaStereoWaveform.Size = New Size(833, 298)))
        Threading.Thread.Sleep(SystemInformation.DoubleClickTime + 100) ' not a double click
        click()
        ' The second click returns the panel to its designed 468×93.
        Assert.True(Ui.WaitFor(Function() f.PaStereoWaveform.Size = New Size(468, 93)))
    End Sub
End Class
