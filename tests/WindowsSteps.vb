Imports System.Reflection
Imports PartLayout
Imports Selrorio

''' <summary>
''' Steps for the window and printing tests: a user's mouse and keys on the program's controls,
''' copper pours drawn on the board, and answers to Mono's message and colour boxes. Call them
''' inside Ui.Run (on the UI thread).
''' </summary>
Friend Module WindowsSteps
    ''' <summary>Calls a control's protected On... method, as the user's mouse, keys or focus do.</summary>
    Friend Sub Raise(ByVal c As Control, ByVal onMethod As String, ByVal args As EventArgs)
        GetType(Control).GetMethod(onMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {args})
    End Sub

    ''' <summary>Presses, clicks and releases a mouse button at a pixel of the board's picture box.</summary>
    Friend Sub ClickBoard(ByVal x As Integer, ByVal y As Integer, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Dim box = AppAccessors.Forms.MainForm.PictureBox1
        For Each onMethod In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            Raise(box, onMethod, New MouseEventArgs(button, 1, x, y, 0))
        Next
    End Sub

    ''' <summary>
    ''' Draws a rectangle with the copper pour tool (which must be on) from one pixel offset from the
    ''' board's corner to another, then clicks off the board to save it.
    ''' </summary>
    Friend Sub DrawPour(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Dim board = Frmmain.LayoutBoxMain.boardRectangle
        ClickBoard(board.X + x1, board.Y + y1)
        Raise(AppAccessors.Forms.MainForm.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, board.X + x2, board.Y + y2, 0))
        ClickBoard(board.X + x2, board.Y + y2)
        ClickBoard(board.Right + 20, board.Bottom + 20)
    End Sub

    Friend Sub PressButton(ByVal box As Form, ByVal text As String)
        Ui.FindAll(Of Button)(box).First(Function(b) b.Text = text).PerformClick()
    End Sub

    ''' <summary>Types red, green and blue into Mono's colour dialog and presses OK.</summary>
    Friend Sub PickColour(ByVal box As Form, ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer)
        ' The red, green and blue boxes are the right-hand column, top to bottom.
        Dim boxes = Ui.FindAll(Of TextBox)(box).OrderByDescending(Function(t) t.Left).ThenBy(Function(t) t.Top).Take(3).ToList()
        Dim values = {red, green, blue}
        For i = 0 To 2
            Raise(boxes(i), "OnGotFocus", EventArgs.Empty)
            Raise(boxes(i), "OnKeyPress", New KeyPressEventArgs("0"c))
            boxes(i).Text = CStr(values(i))
        Next
        PressButton(box, "OK")
    End Sub

    ''' <summary>The colour of a control's pixel as the control paints itself.</summary>
    Friend Function PaintedPixel(ByVal c As Control, ByVal x As Integer, ByVal y As Integer) As Color
        Using picture As New Bitmap(c.Width, c.Height)
            c.DrawToBitmap(picture, New Rectangle(0, 0, c.Width, c.Height))
            Return picture.GetPixel(x, y)
        End Using
    End Function
End Module
