' Edits the grid and run settings of the finite-difference time-domain simulation, which are held
' as shared state on Frmmain, and writes them back to it. Load copies Frmmain's cell sizes, scaled
' by 1000, and its counts into the public fields and text boxes. Each Enter-key handler either
' keeps one axis's cell size and point count consistent, so that editing either one rewrites the
' other, or stores a single setting. The Update button then reads every box, writes all values to
' Frmmain and reinitialises the simulation. If the Courant factor lies strictly between 0 and 1,
' it also resizes far-field storage, redisplays and moves the port rectangles.
Option Compare Text

Imports PartLayout

Namespace Selrorio
Public Class FDTDForm

    ''' <summary>
    ''' These are working copies shared by the handlers, and UpdateButton_Click copies them to
    ''' Frmmain. dx, dy and dz hold Frmmain's cell sizes multiplied by 1000.
    ''' </summary>
    Public xPoints As Integer
    Public yPoints As Integer
    Public zPoints As Integer
    Public PMLPoints As Integer
    Public FDTDsteps As Integer
    Public dx As Single
    Public dy As Single
    Public dz As Single


    ''' <summary>
    ''' On Enter, the x point count is board width divided by the new cell size, rounded to nearest
    ''' with ties to even when assigned to Integer. For example, width 100 and dx 3 give 33.33, so
    ''' 33 points. A zero cell size gives an infinite or undefined quotient, and the Integer
    ''' conversion throws OverflowException. The catch then reports it with dx already zero and the
    ''' points box unchanged.
    ''' </summary>
    Private Sub dxTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dxTextBox.KeyDown

        Try
            If e.KeyData = Keys.Enter Then
                ' SuppressKeyPress below stops the Enter key from also reaching the text box as a
                ' keystroke.
                dx = BoardOperations.ParseFloatOrZero(dxTextBox.Text)
                xPoints = Frmmain.circuitBoardWidth / dx
                xPointsTextBox.Text = xPoints
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb dxTextBox Event ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Works the same way as the x handler but uses board height: a height of 80 with dy 0.5 gives
    ''' 160 y points.
    ''' </summary>
    Private Sub dyTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dyTextBox.KeyDown

        Try
            If e.KeyData = Keys.Enter Then
                dy = BoardOperations.ParseFloatOrZero(dyTextBox.Text)

                yPoints = Frmmain.circuitBoardHeight / dy
                yPointsTextBox.Text = yPoints
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb dyTextBox Event ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Divides FDTDzHeight rather than a board dimension. The clamp below also rewrites dzTextBox,
    ''' so both boxes show the adjusted pair.
    ''' </summary>
    Private Sub dzTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dzTextBox.KeyDown

        Try
            If e.KeyData = Keys.Enter Then
                dz = BoardOperations.ParseFloatOrZero(dzTextBox.Text)

                zPoints = Frmmain.FDTDzHeight / dz

                ' At least three cells are kept through the z height. The cell size is then
                ' recomputed to fit. For example, a z height of 1.6 with dz 1 rounds to 2 cells,
                ' is raised to 3, and dz becomes 0.5333.
                If zPoints < 3 Then
                    zPoints = 3
                    dz = Frmmain.FDTDzHeight / zPoints
                    dzTextBox.Text = dz
                End If

                zPointsTextBox.Text = zPoints
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb dzTextBox Event ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Works the inverse way from the dx handler. A count below 1, including a parsed value of 0,
    ''' raises ArgumentOutOfRangeException, which the catch reports with dx unchanged. Otherwise dx
    ''' is width over count, e.g. width 100 with 40 points gives 2.5.
    ''' </summary>
    Private Sub xPointsTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles xPointsTextBox.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                xPoints = BoardOperations.ParseIntOrZero(xPointsTextBox.Text)
                If xPoints < 1 Then
                    Throw New System.ArgumentOutOfRangeException("xPoints")
                End If
                dx = Frmmain.circuitBoardWidth / xPoints
                dxTextBox.Text = dx
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb xPointsTextBox Event ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the x-count handler along the height: a height of 80 with 32 points gives dy 2.5.
    ''' </summary>
    Private Sub yPointsTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles yPointsTextBox.KeyDown

        Try
            If e.KeyData = Keys.Enter Then
                yPoints = BoardOperations.ParseIntOrZero(yPointsTextBox.Text)
                If yPoints < 1 Then
                    Throw New System.ArgumentOutOfRangeException("yPoints")
                End If
                dy = Frmmain.circuitBoardHeight / yPoints
                dyTextBox.Text = dy
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb yPointsTextBox Event ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Raises counts under 3 to 3 instead of failing, shows the corrected count, then derives dz.
    ''' For example, a z height of 1.6 with 2 entered becomes 3 points and dz 0.5333.
    ''' </summary>
    Private Sub zPointsTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles zPointsTextBox.KeyDown
        Try

            If e.KeyData = Keys.Enter Then
                zPoints = BoardOperations.ParseIntOrZero(zPointsTextBox.Text)
                If zPoints < 3 Then
                    zPoints = 3
                End If
                zPointsTextBox.Text = zPoints
                dz = Frmmain.FDTDzHeight / zPoints

                dzTextBox.Text = dz

                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb zPointsTextBox Event ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cell sizes are shown multiplied by 1000, matching the division by 1000 in
    ''' UpdateButton_Click, so a CellSizeX of 0.0005 shows as 0.5. Point counts are copied as
    ''' stored, not recomputed from the sizes.
    ''' </summary>
    Private Sub FDTDForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            dx = Frmmain.CellSizeX * 1000
            dy = Frmmain.CellSizeY * 1000
            dz = Frmmain.CellSizeZ * 1000
            xPoints = Frmmain.fdtdXpoints
            yPoints = Frmmain.fdtdYpoints
            zPoints = Frmmain.fdtdZpoints

            dxTextBox.Text = dx
            dyTextBox.Text = dy
            dzTextBox.Text = dz
            xPointsTextBox.Text = xPoints
            yPointsTextBox.Text = yPoints
            zPointsTextBox.Text = zPoints

            ' Steps and PML depth are loaded into the fields too, so the fields start from
            ' Frmmain's values before any Enter handler runs.
            FDTDsteps = Frmmain.steps
            PMLPoints = Frmmain.FDTDPMLNo

            StepsTextBox.Text = Frmmain.steps
            PMLPointsTextBox.Text = Frmmain.FDTDPMLNo
            BorderXTextBox.Text = Frmmain.borderX
            BorderYTextBox.Text = Frmmain.borderY
            BorderZTextBox.Text = Frmmain.borderZ
            MarginXTextBox.Text = Frmmain.FDTDmarginX
            MarginYTextBox.Text = Frmmain.FDTDmarginY
            MarginZTextBox.Text = Frmmain.FDTDmarginZ
            NumberofAnglesTextBox.Text = Frmmain.noOfAngles
            DisplayStepsTextBox.Text = Frmmain.displayTimeSteps

            CourantFactorTextbox.Text = Frmmain.courantFactor
            ' The format shows up to four decimals and drops trailing zeros, so 12.3 shows as
            ' "12.3" and 0.00001 shows as "0".
            CenterXTextBox.Text = Frmmain.FDTDAntennaCenter.x.ToString("###0.####")
            CenterYTextBox.Text = Frmmain.FDTDAntennaCenter.y.ToString("###0.####")
            CenterZTextBox.Text = Frmmain.FDTDAntennaCenter.z.ToString("###0.####")

            PortLengthTextBox.Text = Frmmain.portLength

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb Load Event ", ex)
        End Try
    End Sub

    Private Sub FDTDCloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FDTDCloseButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rereads every box, so values typed without pressing Enter still apply. Point counts,
    ''' however, are recomputed here from the size boxes, and the count boxes are not read. The
    ''' three-point minimum on z is applied only by the z handlers, not at this step.
    ''' </summary>
    Private Sub UpdateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateButton.Click

        Try
            dx = BoardOperations.ParseFloatOrZero(dxTextBox.Text)
            xPoints = Frmmain.circuitBoardWidth / dx

            dy = BoardOperations.ParseFloatOrZero(dyTextBox.Text)
            yPoints = Frmmain.circuitBoardHeight / dy

            dz = BoardOperations.ParseFloatOrZero(dzTextBox.Text)
            zPoints = Frmmain.FDTDzHeight / dz

            FDTDsteps = BoardOperations.ParseIntOrZero(StepsTextBox.Text)
            PMLPoints = BoardOperations.ParseIntOrZero(PMLPointsTextBox.Text)

            ' Dividing by 1000 undoes the Load scaling before the sizes reach Frmmain.
            Frmmain.CellSizeX = dx / 1000
            Frmmain.CellSizeY = dy / 1000
            Frmmain.CellSizeZ = dz / 1000
            Frmmain.fdtdXpoints = xPoints
            Frmmain.fdtdYpoints = yPoints
            Frmmain.fdtdZpoints = zPoints
            Frmmain.steps = FDTDsteps
            Frmmain.FDTDPMLNo = PMLPoints
            ' The same count is written to both FDTDPMLNo and PML_Depth.
            Frmmain.PML_Depth = PMLPoints

            Frmmain.borderX = BoardOperations.ParseIntOrZero(BorderXTextBox.Text)
            Frmmain.borderY = BoardOperations.ParseIntOrZero(BorderYTextBox.Text)
            Frmmain.borderZ = BoardOperations.ParseIntOrZero(BorderZTextBox.Text)
            Frmmain.FDTDmarginX = BoardOperations.ParseIntOrZero(MarginXTextBox.Text)
            Frmmain.FDTDmarginY = BoardOperations.ParseIntOrZero(MarginYTextBox.Text)
            Frmmain.FDTDmarginZ = BoardOperations.ParseIntOrZero(MarginZTextBox.Text)

            Frmmain.noOfAngles = BoardOperations.ParseIntOrZero(NumberofAnglesTextBox.Text)
            Frmmain.displayTimeSteps = BoardOperations.ParseIntOrZero(DisplayStepsTextBox.Text)
            Frmmain.courantFactor = BoardOperations.ParseFloatOrZero(CourantFactorTextbox.Text)

            Frmmain.FDTDAntennaCenter.x = BoardOperations.ParseFloatOrZero(CenterXTextBox.Text)
            Frmmain.FDTDAntennaCenter.y = BoardOperations.ParseFloatOrZero(CenterYTextBox.Text)
            Frmmain.FDTDAntennaCenter.z = BoardOperations.ParseFloatOrZero(CenterZTextBox.Text)
            Frmmain.portLength = BoardOperations.ParseIntOrZero(PortLengthTextBox.Text)

            ' InitialiseFDTD runs after every setting is stored and before the Courant check. It
            ' therefore runs even when the factor is then rejected, and the values already written
            ' to Frmmain stay in place.
            Call My.Forms.MainForm.InitialiseFDTD()

            ' A factor is accepted only when it is strictly between 0 and 1: 0.5 passes, while 0
            ' and 1 are rejected. A rejected value skips the far-field resize, the display and the
            ' port move.
            If Frmmain.courantFactor >= 1 Or Frmmain.courantFactor <= 0 Then
                Beep()
                Dim MsgDisplay As DialogResult = MessageBox.Show("Invalid Courant Factor : The courant factor cannot be more than 1 or less than 0", "Courant Factor", MessageBoxButtons.OK)
            Else
                ' Reads FDTDNoOfPoints only after InitialiseFDTD has run, so the far-field sizing
                ' follows the new grid.
                Call My.Forms.MainForm.Redim_Farfield(Frmmain.FDTDNoOfPoints, Frmmain.noOfAngles, 2)
                Call My.Forms.MainForm.DisplayFDTDData()

                Call AdjustPortPositions()

                ' When FDTD mode is on but no run is active, the flag is cleared before the menu
                ' item is clicked. The item's Click handler therefore runs with FDTDModeFlag
                ' already False.
                If Frmmain.FDTDModeFlag = True And Frmmain.fdtdRunFlag = False Then
                    Frmmain.FDTDModeFlag = False
                    My.Forms.MainForm.FDTDToolStripMenuItem2.PerformClick()

                End If

            End If

            ' The picture box is redrawn on every path that raises no exception, including after a
            ' rejected Courant factor.
            My.Forms.MainForm.PictureBox1.Refresh()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb Update Event ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each port in boardComponentsTop, shifts its FDTD rectangle back from the first node by
    ''' fdtdPortLengthX plus one cells. Rotation 1 moves Y using dy, rotation 7 moves X using dx,
    ''' and any other rotation is left unchanged. Node positions are divided by 10, so node Y 500
    ''' with fdtdPortLengthX 4 and dy 0.5 gives 50 - 5 * 0.5 = 47.5. It reads the form's current dx
    ''' and dy, so these must be set first, as UpdateButton_Click does.
    ''' </summary>
    Public Sub AdjustPortPositions()
        Dim tempPart As partObjectClass
        Dim n As Integer

        Try

            For n = 0 To Frmmain.boardComponentsTop.Count - 1
                tempPart = Frmmain.boardComponentsTop(n)

                If tempPart.part.partType = Frmmain.Portt Then
                    Select Case tempPart.part.rotation
                        Case 1
                            tempPart.part.fdtdRectf.Y = (tempPart.part.nodePosition1.Y / 10) - (Frmmain.fdtdPortLengthX + 1) * dy
                        Case 7
                            tempPart.part.fdtdRectf.X = (tempPart.part.nodePosition1.X / 10) - (Frmmain.fdtdPortLengthX + 1) * dx
                    End Select

                    Frmmain.boardComponentsTop(n) = tempPart

                End If

            Next

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb AdjustPortPositions Sub ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Changes only the form field. Frmmain receives the PML depth when Update is clicked, and
    ''' Update reads it again from the box.
    ''' </summary>
    Private Sub PMLPointsTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles PMLPointsTextBox.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                PMLPoints = BoardOperations.ParseIntOrZero(PMLPointsTextBox.Text)
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb PMLPointsTextBox Event ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Like the PML handler, this changes only the form field. Frmmain.steps is set from
    ''' StepsTextBox in UpdateButton_Click.
    ''' </summary>
    Private Sub StepsTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles StepsTextBox.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                FDTDsteps = BoardOperations.ParseIntOrZero(StepsTextBox.Text)
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb StepsTextBox Event ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The border, margin and port length handlers write straight to Frmmain on Enter, unlike the
    ''' steps and PML handlers. Update then writes them again from the same boxes.
    ''' </summary>
    Private Sub BorderXTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles BorderXTextBox.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                Frmmain.borderX = BoardOperations.ParseIntOrZero(BorderXTextBox.Text)
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb BorderXTextBox Event ", ex)
        End Try
    End Sub

    Private Sub MarginXTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MarginXTextBox.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                Frmmain.FDTDmarginX = BoardOperations.ParseIntOrZero(MarginXTextBox.Text)
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb MarginXTextbox Event ", ex)
        End Try
    End Sub

    Private Sub BorderYTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles BorderYTextBox.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                Frmmain.borderY = BoardOperations.ParseIntOrZero(BorderYTextBox.Text)
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb BorderYTextBox Event ", ex)
        End Try
    End Sub

    Private Sub BorderZTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles BorderZTextBox.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                Frmmain.borderZ = BoardOperations.ParseIntOrZero(BorderZTextBox.Text)
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb BorderZTextBox Event ", ex)
        End Try
    End Sub

    Private Sub MarginYTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MarginYTextBox.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                Frmmain.FDTDmarginY = BoardOperations.ParseIntOrZero(MarginYTextBox.Text)
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb MarginYTextBox Event ", ex)
        End Try
    End Sub

    Private Sub MarginZTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MarginZTextBox.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                Frmmain.FDTDmarginZ = BoardOperations.ParseIntOrZero(MarginZTextBox.Text)
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb MarginZTextBox Event ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Like the border and margin boxes, this writes Frmmain directly, and Update overwrites the
    ''' value from the same box.
    ''' </summary>
    Private Sub PortLengthTextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles PortLengthTextBox.KeyDown
        Try
            If e.KeyData = Keys.Enter Then
                Frmmain.portLength = BoardOperations.ParseIntOrZero(PortLengthTextBox.Text)
                e.SuppressKeyPress = True
            End If

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("FDTDForm.vb PortLengthTextBox Event ", ex)
        End Try

    End Sub
End Class
End Namespace
