Imports System.Reflection
Imports PartLayout
Imports Selrorio

''' <summary>Builds a board the way a user does: Parts window, library list, clicks on the board. Call inside Ui.Run.</summary>
Friend Module BoardSteps
    ''' <summary>Opens the Parts window (toolbar), selects part type <paramref name="partType"/> (the order of the Parts window list), lets <paramref name="fill"/> fill its boxes, presses Add; returns the new line's index in the main partsListBox.</summary>
    Friend Function AddPart(ByVal partType As Integer, Optional ByVal fill As Action(Of partsForm) = Nothing) As Integer
        Dim main = AppAccessors.Forms.MainForm
        main.NewpartToolStripButton.PerformClick()
        Dim parts = main.partsFrm
        parts.partsSelectListBox.SelectedIndex = partType
        If fill IsNot Nothing Then fill(parts)
        parts.AddButton.PerformClick()
        Return main.partsListBox.Items.Count - 1
    End Function

    ''' <summary>Adds a microstrip line synthesized for <paramref name="ohms"/> at <paramref name="designFrequency"/> (in the main window's unit, GHz at start).</summary>
    Friend Function AddMicrostrip(Optional ByVal ohms As Single = 50, Optional ByVal designFrequency As Single = 1) As Integer
        Return AddPart(1, Sub(p)
                              p.ImpedanceTextBox.Text = CStr(ohms)
                              p.DesignFrequencyTextBox.Text = CStr(designFrequency)
                              p.SynthesizeButton.PerformClick()
                          End Sub)
    End Function

    ''' <summary>Adds a port with number <paramref name="portNumber"/>.</summary>
    Friend Function AddPort(ByVal portNumber As Integer) As Integer
        Return AddPart(5, Sub(p) p.PortNumberTextBox.Text = CStr(portNumber))
    End Function

    ''' <summary>Selects library line <paramref name="line"/> in the main window (part on the cursor) and left-clicks the board at (<paramref name="xMm"/>, <paramref name="yMm"/>) mm from its top-left corner.</summary>
    Friend Sub Place(ByVal line As Integer, ByVal xMm As Single, ByVal yMm As Single)
        Dim main = AppAccessors.Forms.MainForm
        SelectLine(line)
        Dim x = CInt(Frmmain.LayoutBoxMain.convertBoardToMouseX(xMm * 10))
        Dim y = CInt(Frmmain.LayoutBoxMain.convertBoardToMouseY(yMm * 10))
        Dim box = main.PictureBox1
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        WindowsSteps.Raise(box, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
        WindowsSteps.Raise(box, "OnMouseDown", args)
        WindowsSteps.Raise(box, "OnMouseClick", args)
        WindowsSteps.Raise(box, "OnMouseUp", args)
    End Sub

    ''' <summary>
    ''' Selects library line <paramref name="line"/> in the main window, which puts its part on the cursor.
    ''' The program reads the part's number from the front of the line, where the hidden strings follow it
    ''' ("1 Microstrip Line"); the placeholder strings are digits too, so the line first gets that form.
    ''' </summary>
    Friend Sub SelectLine(ByVal line As Integer)
        Dim main = AppAccessors.Forms.MainForm
        main.partsListBox.Items(line) = CType(Frmmain.parts(line), partObjectClass).part.partTypeNumber & " M " & CStr(main.partsListBox.Items(line))
        main.partsListBox.SelectedIndex = line
    End Sub

    ''' <summary>Starts a new board (File>New) without the save question.</summary>
    Friend Sub NewBoard()
        AppAccessors.Forms.MainForm.Show()
        Frmmain.savedFlag = True
        AppAccessors.Forms.MainForm.NewToolStripMenuItem.PerformClick()
    End Sub

End Module
