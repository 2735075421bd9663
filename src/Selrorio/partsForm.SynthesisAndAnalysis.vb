' Handles the parts form's Synthesize and Analyse buttons by copying text box values into the part
' objects held on Frmmain, calling their Synthesize or Analyse method, and writing the computed
' values back into the text boxes. Lengths are typed in millimetres and passed in as metres, then
' scaled back for display. The same shared objects keep values between clicks, so a field left
' unset in one run keeps whatever an earlier run stored. Two counters hand out port node and part
' numbers, taking freed numbers first. A helper sizes and places a part's description text for
' vertical and horizontal drawing. Option Compare Text makes the string tests below
' case-insensitive.
Option Compare Text

Imports PartLayout

Namespace Selrorio
Partial Public Class partsForm
    Inherits Form

    ''' <summary>
    ''' Synthesis takes the electrical targets (impedance, angle, frequency, substrate) and asks the
    ''' selected part for its geometry. The part is picked by list index: 1 is a single microstrip
    ''' line, 2 is coupled lines, 8 is a radial stub and 9 is a via. Any other index does nothing.
    ''' </summary>
    Private Sub SynthesizeSelectedPart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynthesizeButton.Click
        Try
            ' The radial stub case renames this label to "Ro (mm)". Resetting it on every click
            ' keeps the old caption from showing for other parts.
            LenghtLabel.Text = "Length (mm)"
            ''''''Begin synthesize

            Select Case partsSelectListBox.SelectedIndex
                Case 1 'microstripline.
                    ''''''''''''''''''''''''''''''''''''
                    ''''''microstripline parameters''''''
                    ''''''''''''''''''''''''''''''''''''
                    Frmmain.microStripLine.Zl = BoardOperations.ParseFloatOrZero(ImpedanceTextBox.Text)
                    Frmmain.microStripLine.Er = BoardOperations.ParseFloatOrZero(ErTextBox.Text)
                    ' The design frequency is multiplied by Frmmain.frequencyRange for the two
                    ' microstrip cases only. The via and stub cases take the raw number.
                    Frmmain.microStripLine.frequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange
                    Frmmain.microStripLine.theta = BoardOperations.ParseFloatOrZero(AngleTextBox.Text)
                    ' The text boxes hold millimetres and the objects get metres, so 1.6 typed in
                    ' becomes 0.0016.
                    Frmmain.microStripLine.d = BoardOperations.ParseFloatOrZero(hTextBox.Text) / 1000
                    Frmmain.microStripLine.t = BoardOperations.ParseFloatOrZero(ThicknessTextBox.Text) / 1000

                    ' Width and length are loaded too, even though synthesis computes them. The
                    ' object starts from the current entries, and blank boxes become 0.
                    Frmmain.microStripLine.width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text) / 1000
                    Frmmain.microStripLine.length = BoardOperations.ParseFloatOrZero(LengthTextBox.Text) / 1000
                    Frmmain.microStripLine.microstripOrWireFlag = True

                    Frmmain.microStripLine.Synthesize()

                    WidthTextBox.Enabled = True
                    LengthTextBox.Enabled = True
                    ' A single line has no gap between conductors, so the separation box is
                    ' locked.
                    sTextBox.Enabled = False
                    ' Results come back in metres and are scaled up for display, so 0.003 shows as
                    ' 3. The Double is converted to text implicitly.
                    WidthTextBox.Text = Frmmain.microStripLine.width * 1000
                    LengthTextBox.Text = Frmmain.microStripLine.length * 1000
                    EreffTextBox.Text = Frmmain.microStripLine.Ereff

                Case 2 'microstripline coupled.
                    ''''''''''''''''''''''''''''''''''''
                    ''''''microstripline parameters''''''
                    ''''''''''''''''''''''''''''''''''''

                    Frmmain.microCoupled.CharacteristicImpedance = BoardOperations.ParseFloatOrZero(ImpedanceTextBox.Text)
                    Frmmain.microCoupled.RelativePermittivity = BoardOperations.ParseFloatOrZero(ErTextBox.Text)
                    Frmmain.microCoupled.frequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange
                    Frmmain.microCoupled.theta = BoardOperations.ParseFloatOrZero(AngleTextBox.Text)
                    Frmmain.microCoupled.SubstrateHeight = BoardOperations.ParseFloatOrZero(hTextBox.Text) / 1000
                    Frmmain.microCoupled.Thickness = BoardOperations.ParseFloatOrZero(ThicknessTextBox.Text) / 1000

                    ' An empty or "0" coupling box means the user is working from even and odd
                    ' mode impedances. Those are taken only when at least one of the even or odd
                    ' permittivity boxes has text. If both are empty, neither the impedances nor
                    ' coupling is assigned here, and Synthesize sees values left from earlier
                    ' runs.
                    If CouplingTextBox.Text = "" Or CouplingTextBox.Text = "0" Then
                        If Not (ErevenTextBox.Text = "" And EroddTextBox.Text = "") Then

                            Frmmain.microCoupled.EvenImpedance = BoardOperations.ParseFloatOrZero(ZoeTextBox.Text)
                            Frmmain.microCoupled.OddImpedance = BoardOperations.ParseFloatOrZero(ZooTextBox.Text)

                            Frmmain.microCoupled.coupling = 0
                        End If

                    Else
                        ' A non-zero coupling entry overrides the even and odd mode path. The Zoe
                        ' and Zoo boxes are not read in this branch.
                        Frmmain.microCoupled.coupling = BoardOperations.ParseFloatOrZero(CouplingTextBox.Text)

                    End If

                    Frmmain.microCoupled.Synthesize()
                    WidthTextBox.Enabled = True
                    LengthTextBox.Enabled = True
                    sTextBox.Enabled = True
                    ' Every coupled-line output is written back, including coupling. The next
                    ' Synthesize click therefore goes through the coupling branch unless the box
                    ' is cleared or set to "0".
                    WidthTextBox.Text = Frmmain.microCoupled.width * 1000
                    sTextBox.Text = Frmmain.microCoupled.separation * 1000
                    LengthTextBox.Text = Frmmain.microCoupled.length * 1000
                    EreffTextBox.Text = Frmmain.microCoupled.Ereff
                    ErevenTextBox.Text = Frmmain.microCoupled.EreffEven
                    EroddTextBox.Text = Frmmain.microCoupled.EreffOdd
                    ZoeTextBox.Text = Frmmain.microCoupled.EvenImpedance
                    ZooTextBox.Text = Frmmain.microCoupled.OddImpedance
                    CouplingTextBox.Text = Frmmain.microCoupled.coupling

                Case 9 'vias.
                    ' The via diameter is read from the lumped value box in millimetres. It is
                    ' stored on currentpartObject, not on a shared Frmmain field like the
                    ' microstrip objects.
                    Frmmain.currentpartObject.vias.diameter = BoardOperations.ParseFloatOrZero(LumpedTextBox.Text) / 1000 ' L
                    Frmmain.currentpartObject.vias.frequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text)
                    Frmmain.currentpartObject.vias.RelativePermittivity = BoardOperations.ParseFloatOrZero(ErTextBox.Text)
                    Frmmain.currentpartObject.vias.SubstrateHeight = BoardOperations.ParseFloatOrZero(hTextBox.Text) / 1000 ' h
                    Frmmain.currentpartObject.vias.LoadImpedance = BoardOperations.ParseFloatOrZero(ImpedanceTextBox.Text)
                    Frmmain.currentpartObject.vias.Thickness = BoardOperations.ParseFloatOrZero(ThicknessTextBox.Text) / 1000 ' t

                    Frmmain.currentpartObject.vias.Synthesize()

                    LengthTextBox.Enabled = True
                    WidthTextBox.Enabled = True

                    LengthTextBox.Text = Frmmain.currentpartObject.vias.length * 1000
                    WidthTextBox.Text = Frmmain.currentpartObject.vias.width * 1000

                    ' All four node offset flags are set and the part is marked vertical after a
                    ' via is synthesized. The radial stub case sets the same flags but marks the
                    ' part horizontal.
                    Frmmain.currentpartObject.part.offsetNodePositionFlag1 = True
                    Frmmain.currentpartObject.part.offsetNodePositionFlag2 = True
                    Frmmain.currentpartObject.part.offsetNodePositionFlag3 = True
                    Frmmain.currentpartObject.part.offsetNodePositionFlag4 = True
                    Frmmain.currentpartObject.part.orientationVertical = True

                Case 8 'radial stub.
                    Frmmain.currentpartObject.radialStub.theta = BoardOperations.ParseFloatOrZero(AngleTextBox.Text)
                    ' InnerRadius is passed as typed, while Distance is divided by 1000.
                    ' OuterRadius is likewise shown without scaling.
                    Frmmain.currentpartObject.radialStub.InnerRadius = BoardOperations.ParseFloatOrZero(LumpedTextBox.Text)
                    Frmmain.currentpartObject.radialStub.frequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text)
                    Frmmain.currentpartObject.radialStub.RelativePermittivity = BoardOperations.ParseFloatOrZero(ErTextBox.Text)
                    Frmmain.currentpartObject.radialStub.Distance = BoardOperations.ParseFloatOrZero(hTextBox.Text) / 1000
                    Frmmain.currentpartObject.radialStub.Synthesize()
                    LengthTextBox.Enabled = True
                    LenghtLabel.Text = "Ro (mm)"
                    LengthTextBox.Text = Frmmain.currentpartObject.radialStub.OuterRadius

                    Frmmain.currentpartObject.part.offsetNodePositionFlag1 = True
                    Frmmain.currentpartObject.part.offsetNodePositionFlag2 = True
                    Frmmain.currentpartObject.part.offsetNodePositionFlag3 = True
                    Frmmain.currentpartObject.part.offsetNodePositionFlag4 = True
                    Frmmain.currentpartObject.part.orientationVertical = False
            End Select

            ''''''End synthesize

        Catch ex As Exception
            ' Failures are shown in a message box instead of being raised. Any fields assigned
            ' before the exception keep their new values.
            ChartUtilities.ShowErrorMessage("Error.102", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Freed port node counters are reused first, taken from the front of the list. Otherwise the
    ''' current value of oldPortNodeCounter is handed out and then incremented: with
    ''' oldPortNodeCounter at 5, portNodeCounter becomes 5 and the next call gets 6. The Select has
    ''' only Case Else, so the selected part does not change the outcome.
    ''' </summary>
    Public Sub FindNextPortNodeCounter()
        Try
            If Frmmain.unusedPortNodeCounterArrayList.Count = 0 Then
                Select Case partsSelectListBox.SelectedIndex
                    Case Else
                        Frmmain.portNodeCounter = Frmmain.oldPortNodeCounter
                        Frmmain.oldPortNodeCounter += 1
                End Select
            Else
                Frmmain.portNodeCounter = CInt(Frmmain.unusedPortNodeCounterArrayList.Item(0))

                ' The reused counter is removed so it is not given out twice.
                Frmmain.unusedPortNodeCounterArrayList.RemoveAt(0)

            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Error.125", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Part numbers are allocated like port nodes, but the counter is incremented before use. With
    ''' pNumberOld at 5, pNumber becomes 6 and pNumberOld is also 6.
    ''' </summary>
    Public Sub FindNextpartNumber()
        Try
            If Frmmain.unusedpartsNumbers.Count = 0 Then
                Select Case partsSelectListBox.SelectedIndex
                    Case Else
                        Frmmain.pNumberOld += 1
                        Frmmain.pNumber = Frmmain.pNumberOld

                End Select
            Else
                Frmmain.pNumber = CInt(Frmmain.unusedpartsNumbers.Item(0))
                ' This removes by value, not by position. It drops the first entry equal to the
                ' number just taken.
                Frmmain.unusedpartsNumbers.Remove(Frmmain.pNumber)

            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Error.122", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Analysis runs the other way from synthesis: the geometry is read from the width, length and
    ''' separation boxes, and the impedance, permittivity and angle are computed. Only indexes 1 and
    ''' 2 are handled, so other parts do nothing.
    ''' </summary>
    Private Sub AnalyseSelectedPart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnalyzeButton.Click
        Try
            Select Case partsSelectListBox.SelectedIndex

                Case 1 'microstripline

                    ''''''''''''''''''''''''''''''''''''
                    ''''''microstripline parameters''''''
                    ''''''''''''''''''''''''''''''''''''
                    Frmmain.microStripLine.Er = BoardOperations.ParseFloatOrZero(ErTextBox.Text)
                    ' The same frequencyRange scaling as in synthesis is applied, so analysed and
                    ' synthesized values match for one frequency entry.
                    Frmmain.microStripLine.frequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange
                    Frmmain.microStripLine.theta = BoardOperations.ParseFloatOrZero(AngleTextBox.Text)
                    Frmmain.microStripLine.d = BoardOperations.ParseFloatOrZero(hTextBox.Text) / 1000
                    Frmmain.microStripLine.t = BoardOperations.ParseFloatOrZero(ThicknessTextBox.Text) / 1000

                    Frmmain.microStripLine.width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text) / 1000
                    Frmmain.microStripLine.length = BoardOperations.ParseFloatOrZero(LengthTextBox.Text) / 1000

                    Frmmain.microStripLine.Analyse()


                    EreffTextBox.Text = Frmmain.microStripLine.Ereff
                    ImpedanceTextBox.Text = Frmmain.microStripLine.Zl
                    ' The angle is recomputed from the typed length, the scaled frequency and the
                    ' Ereff just written to its box, then parsed back. The Ereff assignment must
                    ' run before this line, or the previous Ereff would be used.
                    AngleTextBox.Text = Frmmain.microStripLine.GetThetaFromLength(BoardOperations.ParseFloatOrZero(LengthTextBox.Text) / 1000, Frmmain.microStripLine.frequency, BoardOperations.ParseFloatOrZero(EreffTextBox.Text))
                Case 2
                    ''''''''''''''''''
                    '''''''''''''''''
                    ''''''microstripline coupled parameters''''''
                    '''''''''''''''''
                    '''''''''''''''''
                    Frmmain.microCoupled.RelativePermittivity = BoardOperations.ParseFloatOrZero(ErTextBox.Text)
                    Frmmain.microCoupled.frequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange
                    Frmmain.microCoupled.theta = BoardOperations.ParseFloatOrZero(AngleTextBox.Text)
                    Frmmain.microCoupled.SubstrateHeight = BoardOperations.ParseFloatOrZero(hTextBox.Text) / 1000
                    Frmmain.microCoupled.Thickness = BoardOperations.ParseFloatOrZero(ThicknessTextBox.Text) / 1000
                    ' Separation is an input here, whereas synthesis only writes it.
                    Frmmain.microCoupled.separation = BoardOperations.ParseFloatOrZero(sTextBox.Text) / 1000
                    Frmmain.microCoupled.width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text) / 1000
                    Frmmain.microCoupled.length = BoardOperations.ParseFloatOrZero(LengthTextBox.Text) / 1000
                    Frmmain.microCoupled.Analyse()
                    CouplingTextBox.Text = Frmmain.microCoupled.coupling
                    ZoeTextBox.Text = Frmmain.microCoupled.EvenImpedance
                    ZooTextBox.Text = Frmmain.microCoupled.OddImpedance
                    ErevenTextBox.Text = Frmmain.microCoupled.EreffEven
                    EroddTextBox.Text = Frmmain.microCoupled.EreffOdd
                    EreffTextBox.Text = Frmmain.microCoupled.Ereff
                    ' Theta is written back from the object. It matches the typed angle unless
                    ' Analyse changes it.
                    AngleTextBox.Text = Frmmain.microCoupled.theta
            End Select

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Error.104", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds two rectangles for a part's description text, one for vertical drawing and one for
    ''' horizontal drawing. Each is offset from the part along its own axis.
    ''' </summary>
    Public Sub DoStringOffsets(ByRef part As partClass, ByVal text As String)
        Try
            ' For vertical drawing the text is turned on its side, so the box is one font line
            ' wide and as tall as the measured text is long.
            part.drawDescripitonStringOffsetPosVertical.Width = Frmmain.LayoutBoxMain.picboxFont.Height
            part.drawDescripitonStringOffsetPosVertical.Height = TextRenderer.MeasureText(text, Frmmain.LayoutBoxMain.picboxFont).Width
            part.drawDescripitonStringOffsetPosVertical.X = 0
            ' The offset is half the part length, scaled by partScale / 10 and divided by the axis
            ' scale. For example, length 40, partScale 5 and yScale 2 give 20 * 5 / 10 / 2 = 5.
            part.drawDescripitonStringOffsetPosVertical.Y = (part.length / 2) * Frmmain.partScale / 10 / Frmmain.yScale


            ' The horizontal box is laid out the normal way: as wide as the measured text and one
            ' font line high.
            part.drawDescripitonStringOffsetPosHorizontal.Width = TextRenderer.MeasureText(text, Frmmain.LayoutBoxMain.picboxFont).Width
            part.drawDescripitonStringOffsetPosHorizontal.Height = Frmmain.LayoutBoxMain.picboxFont.Height
            ' This is the same half-length offset as the vertical case, but along X and divided by
            ' xScale.
            part.drawDescripitonStringOffsetPosHorizontal.X = (part.length / 2) * Frmmain.partScale / 10 / Frmmain.xScale
            part.drawDescripitonStringOffsetPosHorizontal.Y = 0
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Error.126", ex)
        End Try
    End Sub
End Class
End Namespace
