''' <summary>
''' Slides a notification form up from below the bottom-right corner of the screen's working area,
''' pauses, then slides it back down and ends the program. Load stores the area's right and bottom
''' edges in X and Y, places the form and starts Timer1, which raises it 4 pixels per tick. When the
''' form is fully shown, Timer1 hands off to Timer3, whose tick starts Timer2. Timer2 stops Timer3
''' and lowers the form 4 pixels per tick until it is hidden. The drawing methods paint fixed black
''' shapes and take no part in the slide.
''' </summary>
Public Class frmShowMsg
    Dim X As Integer = 0
    Dim Y As Integer = 0
    Private Sub frmShowMsg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Taken from the screen holding the form so the taskbar stays uncovered; read once, so
        ' every later tick uses its right and bottom edges.
        X = System.Windows.Forms.Screen.GetWorkingArea(Me).Right
        Y = System.Windows.Forms.Screen.GetWorkingArea(Me).Bottom
        ' Starts one full height below the working area. Example: bottom 1080, form 93: top at
        ' 1173, sliding up stops near 987.
        Me.Location = New System.Drawing.Point(X - Me.Width, Y + Me.Height)
        Timer1.Enabled = True
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Steps of 4 can overshoot: in the 1173 example the top ends at 985, two pixels above the
        ' target.
        If Me.Location.Y > Y - Me.Height Then
            Me.Location = New System.Drawing.Point(X - Me.Width, Me.Location.Y - 4)
        Else
            Timer1.Stop()
            Timer1.Enabled = False
            Timer3.Start()
            Timer3.Enabled = True
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' This runs on every tick, but only the first one matters, so the pause lasts about one
        ' Timer3 interval plus one Timer2 interval.
        Timer3.Stop()
        Timer3.Enabled = False
        ' The descent stops once the top reaches the working area's bottom, which leaves the form
        ' fully hidden.
        If Me.Location.Y < Y Then
            Me.Location = New System.Drawing.Point(X - Me.Width, Me.Location.Y + 4)
        Else
            Timer2.Stop()
            Timer2.Enabled = False
            ' End follows the close, so the whole application terminates, not just this form.
            Me.Close()
            End
        End If
    End Sub

    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Timer2.Start()
        Timer2.Enabled = True
    End Sub



    Public Sub DrawLineFloat()
        Dim myPen As New Pen(Drawing.Color.Black, 3)
        Dim gr As Graphics
        Dim X1 As Single = 100
        Dim Y1 As Single = 100
        Dim X2 As Single = 500
        Dim Y2 As Single = 100
        ' Graphics from CreateGraphics are not kept, so the next repaint erases this line.
        gr = CreateGraphics()
        gr.DrawLine(myPen, X1, Y1, X2, Y2)
        gr.Dispose()
        myPen.Dispose()
    End Sub
    Public Sub DrawLineFloat2()
        Dim myPen As New Pen(Drawing.Color.Black, 4)
        Dim gr As Graphics
        Dim X1 As Single = 100
        Dim Y1 As Single = 100
        Dim X2 As Single = 500
        Dim Y2 As Single = 100
        gr = CreateGraphics()
        gr.DrawLine(myPen, X1, Y1, X2, Y2)
        gr.Dispose()
        myPen.Dispose()
    End Sub

    ''' <summary>
    ''' This needs a Paint event's arguments and draws a 200-pixel square at the client origin.
    ''' </summary>
    Public Sub DrawRectangleRectangle(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim myPen As New Pen(Drawing.Color.Black, 3)
        Dim myRectangle As New Rectangle(0, 0, 200, 200)
        e.Graphics.DrawRectangle(myPen, myRectangle)
        myPen.Dispose()
    End Sub
    Public Sub DrawRectangleInt(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim myPen As New Pen(Drawing.Color.Black, 3)
        Dim rectX As Integer = 0
        Dim rectY As Integer = 0
        Dim rectWidth As Integer = 200
        Dim rectHeight As Integer = 200
        e.Graphics.DrawRectangle(myPen, rectX, rectY, rectWidth, rectHeight)
        myPen.Dispose()
    End Sub

End Class
