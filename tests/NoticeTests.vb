Imports System.Diagnostics
Imports System.IO
Imports Xunit

Public Class NoticeTests
    ''' <summary>
    ''' Starts fbbMsg.exe from the test output folder under mono, quoting the path so spaces in it
    ''' survive, and returns the process for the caller to dispose.
    ''' </summary>
    Private Shared Function StartNotice() As Process
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fbbMsg.exe")
        Return Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False})
    End Function

    ''' <summary>
    ''' Keeps the message loop running for the given number of milliseconds so the form's timers and
    ''' painting can advance, sleeping 5 ms per pass instead of spinning.
    ''' </summary>
    Private Shared Sub Pump(ByVal milliseconds As Integer)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
    End Sub

    <Fact>
    Public Sub SlidesInAtTheBottomRight()
        Using form As New fbbMsg.frmShowMsg()
            Dim area As Rectangle = Screen.GetWorkingArea(form)
            Assert.Equal(FormBorderStyle.None, form.FormBorderStyle)
            Assert.False(form.ShowInTaskbar)
            Assert.EndsWith("blocked for your safety", form.Text)
            Assert.Equal(New Size(363, 93), CType(form.Controls(0), PictureBox).Image.Size)
            form.Show()
            ' Just after Show, the form is right-aligned and lies one form height below the
            ' working area; with bottom 1040 and height 100, Y is 1140.
            Assert.Equal(New Point(area.Right - form.Width, area.Bottom + form.Height), form.Location)
            Pump(2000)
            Dim target As Integer = area.Bottom - form.Height
            ' After two seconds the form must rest at most 3 pixels above its final spot; with
            ' bottom 1040 and height 100, the target is 940 and Y must be 937 to 940.
            Assert.InRange(form.Location.Y, target - 3, target)
            Assert.Equal(area.Right - form.Width, form.Location.X)
        End Using
    End Sub

    <Fact>
    Public Sub HoldsFourSecondsThenLeavesAndEnds()
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Using notice As Process = StartNotice()
            ' The whole run must end within 30 seconds with exit code 0, and the check after the
            ' block requires at least 4000 ms to have passed.
            Assert.True(notice.WaitForExit(30000))
            Assert.Equal(0, notice.ExitCode)
        End Using
        Assert.InRange(watch.ElapsedMilliseconds, 4000, 30000)
    End Sub

    <Fact>
    Public Sub SecondStartEndsAtOnce()
        Using first As Process = StartNotice()
            ' The 1.5 second wait lets the first instance get going, so the second start must exit
            ' within 3 seconds while the first is still running.
            Threading.Thread.Sleep(1500)
            Using second As Process = StartNotice()
                Assert.True(second.WaitForExit(3000))
                Assert.Equal(0, second.ExitCode)
            End Using
            Assert.False(first.HasExited)
            Assert.True(first.WaitForExit(30000))
            Assert.Equal(0, first.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub DrawsRectanglesAndLines()
        ' Both rectangle drawing methods are checked against the same pixels on a white 300 by 300
        ' bitmap.
        For Each draw As Action(Of fbbMsg.frmShowMsg, PaintEventArgs) In {
                New Action(Of fbbMsg.frmShowMsg, PaintEventArgs)(Sub(f, e) f.DrawRectangleRectangle(e)),
                New Action(Of fbbMsg.frmShowMsg, PaintEventArgs)(Sub(f, e) f.DrawRectangleInt(e))}
            Using form As New fbbMsg.frmShowMsg(), canvas As New Bitmap(300, 300), gr As Graphics = Graphics.FromImage(canvas)
                gr.Clear(Color.White)
                draw(form, New PaintEventArgs(gr, New Rectangle(0, 0, 300, 300)))
                Assert.Equal(Color.Black.ToArgb(), canvas.GetPixel(100, 1).ToArgb())
                Assert.Equal(Color.Black.ToArgb(), canvas.GetPixel(200, 100).ToArgb())
                Assert.Equal(Color.White.ToArgb(), canvas.GetPixel(100, 100).ToArgb())
                Assert.Equal(Color.White.ToArgb(), canvas.GetPixel(203, 100).ToArgb())
            End Using
        Next
        ' Each width is the expected number of black pixels in column 300 between y 95 and 105: 3
        ' for DrawLineFloat and 4 for DrawLineFloat2.
        For Each width As Integer In {3, 4}
            Using form As New fbbMsg.frmShowMsg()
                form.Show()
                form.Location = New Point(0, 0)
                form.Size = New Size(600, 200)
                ' Removing the controls keeps the picture box from covering the line, and the 300
                ' ms pump lets the repaint finish first.
                form.Controls.Clear()
                Pump(300)
                If width = 3 Then form.DrawLineFloat() Else form.DrawLineFloat2()
                Pump(100)
                Using shot As New Bitmap(600, 200), gr As Graphics = Graphics.FromImage(shot)
                    ' CopyFromScreen reads what is actually on screen, so the form must be visible
                    ' and uncovered at the origin.
                    gr.CopyFromScreen(form.PointToScreen(Point.Empty), Point.Empty, shot.Size)
                    Dim black As Integer = 0
                    For y As Integer = 95 To 105
                        If shot.GetPixel(300, y).ToArgb() = Color.Black.ToArgb() Then black += 1
                    Next
                    Assert.Equal(width, black)
                    Assert.NotEqual(Color.Black.ToArgb(), shot.GetPixel(550, 100).ToArgb())
                End Using
            End Using
        Next
    End Sub
End Class
