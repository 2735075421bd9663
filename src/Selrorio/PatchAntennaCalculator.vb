' Sizes a microstrip patch antenna from a target frequency and the main form's board settings,
' then turns the result into a single layout part. Picking a type in the combo box sets
' AntennaType, relabels and enables inputs, and loads sample text and a picture.
' CalculateButton_Click fills the public result fields and text boxes. SendButton_Click reruns it
' and builds pads from those same fields, so the fields are the only state the handlers share.
' Option Compare Text makes the combo box Select Case match "Rectangular" without regard to case.
Option Compare Text

Imports PartLayout

Namespace Selrorio
Public Class PatchAntennaCalculator

    Public Enum AntennaEnum
        rectangular
        circular
    End Enum

    ''' <summary>
    ''' Holds the enum's first member, rectangular, until the combo box changes it, so Calculate and
    ''' Send treat an untouched form as rectangular.
    ''' </summary>
    Public AntennaType As AntennaEnum

    ''' <summary>
    ''' Patch width for rectangular, radius for circular. After Calculate the rectangular value has
    ''' been multiplied by 1000, and SendButton_Click uses it directly as a pad dimension.
    ''' </summary>
    Public widthA As Single
    ''' <summary>
    ''' Patch length with both fringe extensions subtracted, left multiplied by 1000 after
    ''' Calculate. y0 is derived from this scaled value, so the two share units when the pads are
    ''' built.
    ''' </summary>
    Public length As Single
    Public frequency As Single
    Public Ereff As Single
    Public dL As Single
    Public Zl As Single
    Public bandWidth As Single
    Public y0 As Single
    Public Rin As Single

    ''' <summary>
    ''' Only reconfigures the form and stores the chosen type; no sizes are computed here. Combo
    ''' text matching neither case leaves everything unchanged, and any exception is routed to the
    ''' shared error dialog instead of escaping the event.
    ''' </summary>
    Private Sub AntennaTypeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AntennaTypeComboBox.SelectedIndexChanged

        Try

            Dim rs As String

            Select Case AntennaTypeComboBox.Text
                Case "Rectangular"

                    AntennaType = AntennaEnum.rectangular

                    WidthLabel.Text = "Width (mil):"
                    GapLabel.Text = "Gap (mil):"

                    ' The rectangular path shows Ereff, length, dL and y0, so these boxes are
                    ' enabled again after a switch back from circular.
                    EreffTextBox.Enabled = True
                    LengthTextBox.Enabled = True
                    dLTextBox.Enabled = True
                    y0TextBox.Enabled = True

                    rs = "Patch Antenna Calculator" + vbCrLf
                    rs += """W length=30.5,W width=50.0,W Substrate_Thickness=1.6,W Metal_Thickness=0.05,W y0=21.5,W Er=4.4," + vbCrLf + _
                    "W Tanδ=0.02,W Freq=1.0,W Res=1.0,W Units=""mm"",W Substrate_Color=Green," + vbCrLf + _
                    "W Metal_color=Gold,W Antenna_Dielectric_Visibility=1.0," + vbCrLf + _
                    "W Antenna_Metal_Visibility=1.0,W Top_Dielectric_Visibility=0.0,W Bottom_Dielectric_Visibility=0.0," + vbCrLf + _
                    "W Metal1_Visibility=0.0,W Metal2_Visibility=1.0,W Metal3_Visibility=0.0,W Via_visibility=0.0," + vbCrLf + _
                    "W Feed_Visibility=1.0,W Radiation_Resistance=Auto,W Radiation_Reactance=Check"""
                    RichTextBox1.Text = rs

                    PictureBox1.Image = Frmmain.RectangularPatchAntenna
                Case "Circular"

                    AntennaType = AntennaEnum.circular

                    WidthLabel.Text = "Radius (mil):"
                    GapLabel.Text = "Gap (mil):"

                    ' The circular calculation clears and never fills these four boxes, so they
                    ' are disabled to match.
                    EreffTextBox.Enabled = False
                    LengthTextBox.Enabled = False
                    dLTextBox.Enabled = False
                    y0TextBox.Enabled = False

                    rs = "Patch Antenna Calculator" + vbCrLf
                    rs += """W radius=20.6,W width=3.0,W Substrate_Thickness=1.6,W Metal_Thickness=0.05,W Er=4.4,W Tanδ=0.02," + vbCrLf + _
                    "W Freq=1.0,W Res=1.0,W Units=""mm"",W Substrate_Color=Green," + vbCrLf + _
                    "W Metal_color=Gold,W Antenna_Dielectric_Visibility=1.0," + vbCrLf + _
                    "W Antenna_Metal_Visibility=1.0,W Top_Dielectric_Visibility=0.0," + vbCrLf + _
                    "W Bottom_Dielectric_Visibility=0.0,W Metal1_Visibility=0.0,W Metal2_Visibility=1.0," + vbCrLf + _
                    "W Metal3_Visibility=0.0,W Via_visibility=0.0,W Feed_Visibility=1.0," + vbCrLf + _
                    "W Radiation_Resistance=Auto,W Radiation_Reactance=Check"""
                    RichTextBox1.Text = rs

                    PictureBox1.Image = Frmmain.CircularPatchAntenna

            End Select

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Patch Antenna Calculator ComboBox ", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Reads frequency and board data, runs the rectangular or circular sizing formulas, and writes
    ''' results both to the public fields and to the text boxes. SendButton_Click calls it directly,
    ''' so it must not depend on sender or e.
    ''' </summary>
    Private Sub CalculateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateButton.Click

        '2nd Edition of Microstrip Lines and Slotlines, Chapter One

        frequency = BoardOperations.ParseFloatOrZero(FrequencyTextBox.Text) * Frmmain.frequencyRange

        ' Board thickness divided by 1000 keeps it in the same scale as the unscaled widths below.
        ' The circular branch rescales this same variable.
        Dim h_m As Single = Frmmain.boardThickness / 1000
        Select Case AntennaType
            Case AntennaEnum.rectangular

                ' Width equals c/(2f) times sqrt(2/(Er+1)). With Er = 4.4 the root is sqrt(2/5.4)
                ' ≈ 0.609, so the width is about 0.61 of c/(2f).
                widthA = (Frmmain.SpeedOfLight / (2 * frequency)) * System.Math.Sqrt(2 / (Frmmain.Permittivity + 1)) 'Part "A" in the book

                ' u is the width-to-height ratio used by both the effective permittivity and the
                ' fringe extension.
                Dim u As Single = widthA / h_m

                Ereff = MicrostripMath.ComputeEffectivePermittivity(Frmmain.Permittivity, u) 'Part "B" in the book

                ' The fringe extension scales with height and with ratios of
                ' (Ereff+0.3)/(Ereff−0.258) and (u+0.264)/(u+0.8). Both ratios exceed 1 for any
                ' Ereff above 0.258, so dL grows with thickness.
                dL = h_m * 0.412 * (Ereff + 0.3) * (u + 0.264) / (Ereff - 0.258) / (u + 0.8)

                ' Half a guided wavelength, c/(2f·sqrt(Ereff)), minus dL at each radiating edge
                ' gives the physical length.
                length = Frmmain.SpeedOfLight / (2 * frequency * System.Math.Sqrt(Ereff)) - 2 * dL

                '' The length, width, dL, unit conversion to mil
                EreffTextBox.Text = Ereff.ToString("0.00")
                ' The scaling happens after Ereff and dL are computed, so those formulas run on
                ' unscaled values. Later steps that need unscaled width divide by 1000 again.
                widthA *= 1000
                WidthTextBox.Text = widthA.ToString("0.00")
                length *= 1000
                LengthTextBox.Text = length.ToString("0.00")
                dL *= 1000
                dLTextBox.Text = dL.ToString("0.00")

                ' lambda0 and k0 use the unscaled speed of light and frequency, matching the
                ' unscaled h_m in the k0·h term.
                Dim lambda0 As Single = Frmmain.SpeedOfLight / frequency
                Dim k0 As Single = 2 * Math.PI / lambda0

                ' widthA is divided back by 1000 here because it was scaled above. The (k0·h)²/24
                ' term is a small correction that lowers Rd as the board gets thicker.
                Dim Rd As Single = (widthA / 1000) / 120 / lambda0 * (1 - (1 / 24) * ((k0 * h_m) ^ 2))

                ' Input resistance at the patch edge is 1/(2·Rd). For example, Rd = 0.004 gives
                ' Rin = 125.
                Rin = 0.5 / Rd

                ' A zero gap means an edge feed with no inset, so y0 is 0. Otherwise y0 =
                ' (L/π)·acos(sqrt(Z0/Rin)). For example, Z0 = 50 and Rin = 200 give acos(0.5) =
                ' π/3, so y0 = L/3. If Z0 exceeds Rin the root is above 1 and Math.Acos returns
                ' NaN.
                If BoardOperations.ParseFloatOrZero(GapTextBox.Text) = 0 Then
                    y0 = 0
                Else
                    ' Relation inverted to obtain the inset feed match point y0
                    y0 = (length / Math.PI) * Math.Acos(Math.Sqrt(Frmmain.CharacteristicImpedance / Rin))
                End If

                y0TextBox.Text = y0.ToString("0.00")

            Case AntennaEnum.circular

                ' The 8.791 constant is multiplied by frequencyRange and divided by the scaled
                ' frequency, so the range factor cancels against the one applied to frequency
                ' above.
                Dim fFactor As Single = 8.791 * Frmmain.frequencyRange / frequency / System.Math.Sqrt(Frmmain.Permittivity)
                ' Multiplying by 100 puts the thickness into the scale the radius formula and
                ' fFactor use together.
                h_m *= 100

                ' Radius of the circular patch
                Dim radius As Single = fFactor / System.Math.Sqrt(1 + 2 * h_m / (Math.PI * Frmmain.Permittivity * fFactor) * (System.Math.Log(Math.PI * fFactor / 2 / h_m) + 1.7726)) * 10
                ' Radius = F / sqrt(1 + 2h/(π·Er·F)·(ln(πF/2h) + 1.7726)), then times 10. The
                ' fringe term makes the root exceed 1 for a thin board, so the result is below
                ' 10·F. It is stored in widthA so Send can size the circle from it.
                widthA = radius
                WidthTextBox.Text = radius.ToString("0.00")
                ' These results have no circular counterpart, so the boxes are emptied rather than
                ' left showing stale rectangular values.
                EreffTextBox.Text = ""
                dLTextBox.Text = ""
                y0TextBox.Text = ""

        End Select

    End Sub

    Private Sub CcancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CcancelButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the antenna as pads from freshly computed fields, wraps them in one part and one
    ''' device, and hands both to the parts form, replacing the main form's current part and device
    ''' lists.
    ''' </summary>
    Private Sub SendButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendButton.Click

        ' Need to make a multiple parts here and send it to layoutform
        ' Create2 pads and 1 copper and make a multiple parts of it

        Dim p1 As New PadClass
        Dim p2 As New PadClass
        Dim p3 As New PadClass
        Dim p4 As New PadClass
        '
        Dim partObject As New partObjectClass
        Dim Device As New DeviceClass(10, 4)

        ' The gap is read before the recalculation, and both read the same text box.
        Dim gap As Single = BoardOperations.ParseFloatOrZero(GapTextBox.Text)

        ' Recalculating first keeps the pads in step with the current inputs, even if Calculate
        ' was never pressed or the inputs changed afterward.
        CalculateButton_Click(Me, EventArgs.Empty)

        Select Case AntennaType
            Case AntennaEnum.rectangular
                ' With no inset the patch is split into two equal halves along its length. The
                ' halves' connection points sit at x = 0 and x = length, both at y = −widthA/2.
                If gap = 0 Then
                    p1.rectangle.Width = length / 2
                    p1.rectangle.Height = widthA
                    p1.rectangle.X = 0
                    p1.rectangle.Y = 0
                    p1.rectangleOffset.X = 0
                    p1.rectangleOffset.Y = 0
                    p1.connectionPoint.X = 0
                    p1.connectionPoint.Y = -widthA / 2
                    p1.orientationVertical = False
                    p1.crossPosition = Frmmain.CrossPostionEnum.left
                    p1.offsetNodePositionFlag = True
                    p1.drawtype = Frmmain.DrawTypeEnum.rectangle
                    p1.nodeColour = Pens.Blue
                    p1.layerNumber = 1 '' Layer Signal
                    p1.node = 0
                    p1.upDownLeftRight = True
                    ' The index returned by Add is not used afterward.
                    Dim n As Integer = partObject.multipleDevice.padArray.padArrayList.Add(p1)
                    '
                    p2.rectangle.Width = length / 2
                    p2.rectangle.Height = widthA
                    p2.rectangle.X = length / 2
                    p2.rectangle.Y = 0
                    p2.rectangleOffset.X = 0
                    p2.rectangleOffset.Y = 0
                    p2.connectionPoint.X = length
                    p2.connectionPoint.Y = -widthA / 2
                    p2.orientationVertical = False
                    p2.crossPosition = Frmmain.CrossPostionEnum.right
                    p2.offsetNodePositionFlag = True
                    p2.drawtype = Frmmain.DrawTypeEnum.rectangle
                    p2.nodeColour = Pens.Blue
                    p2.layerNumber = 1 '' Layer Signal
                    p2.node = 0
                    p2.upDownLeftRight = False
                    Dim n2 As Integer = partObject.multipleDevice.padArray.padArrayList.Add(p2)

                Else
                    ' With an inset, two equal pads cover x from y0 to length. For example, length
                    ' = 300 and y0 = 100 gives two 100-wide pads starting at x = 100 and x = 200.
                    p1.rectangle.Width = (length - y0) / 2
                    p1.rectangle.Height = widthA
                    p1.rectangle.X = y0
                    p1.rectangle.Y = 0
                    p1.rectangleOffset.X = y0
                    p1.rectangleOffset.Y = 0
                    p1.connectionPoint.X = y0
                    p1.connectionPoint.Y = -widthA / 2
                    p1.orientationVertical = False
                    p1.crossPosition = Frmmain.CrossPostionEnum.left
                    p1.offsetNodePositionFlag = True
                    p1.drawtype = Frmmain.DrawTypeEnum.rectangle
                    p1.nodeColour = Pens.Blue
                    p1.layerNumber = 1 '' Layer Signal
                    p1.node = 0
                    p1.upDownLeftRight = True
                    Dim n As Integer = partObject.multipleDevice.padArray.padArrayList.Add(p1)
                    '
                    p2.rectangle.Width = (length - y0) / 2
                    p2.rectangle.Height = widthA
                    ' The second pad starts where the first ends, at y0 plus half the remaining
                    ' length.
                    p2.rectangle.X = y0 + (length - y0) / 2
                    p2.rectangle.Y = 0
                    p2.rectangleOffset.X = (length - y0) / 2
                    p2.rectangleOffset.Y = 0
                    p2.connectionPoint.X = length
                    p2.connectionPoint.Y = -widthA / 2
                    p2.orientationVertical = False
                    p2.crossPosition = Frmmain.CrossPostionEnum.right
                    p2.offsetNodePositionFlag = True
                    p2.drawtype = Frmmain.DrawTypeEnum.rectangle
                    p2.nodeColour = Pens.Blue
                    p2.layerNumber = 1 '' Layer Signal
                    p2.node = 0
                    p2.upDownLeftRight = False
                    Dim n2 As Integer = partObject.multipleDevice.padArray.padArrayList.Add(p2)

                    ' p3 and p4 fill the inset region from x = 0 to y0 above and below a strip gap
                    ' wide. They have no cross position and set no node.
                    p3.rectangle.Width = y0
                    p3.rectangle.Height = (widthA - gap) / 2
                    p3.rectangle.X = 0
                    p3.rectangle.Y = 0
                    p3.rectangleOffset.X = 0
                    p3.rectangleOffset.Y = 0
                    p3.connectionPoint.X = 0
                    p3.connectionPoint.Y = 0
                    p3.orientationVertical = False
                    p3.crossPosition = Frmmain.CrossPostionEnum.none
                    p3.offsetNodePositionFlag = False
                    p3.drawtype = Frmmain.DrawTypeEnum.rectangle
                    p3.nodeColour = Pens.Blue
                    p3.layerNumber = 1 '' Layer Signal
                    Dim n3 As Integer = partObject.multipleDevice.padArray.padArrayList.Add(p3)

                    p4.rectangle.Width = y0
                    p4.rectangle.Height = (widthA - gap) / 2
                    p4.rectangle.X = 0
                    ' For example, widthA = 100 and gap = 10 gives two strips each 45 tall, one at
                    ' Y = 0 and one at Y = −55, leaving the 10-wide band between them uncovered.
                    p4.rectangle.Y = -(widthA + gap) / 2
                    p4.rectangleOffset.X = 0
                    p4.rectangleOffset.Y = -(widthA - gap) / 2
                    p4.connectionPoint.X = 0
                    p4.connectionPoint.Y = 0
                    p4.orientationVertical = False
                    p4.crossPosition = Frmmain.CrossPostionEnum.none
                    p4.offsetNodePositionFlag = False
                    p4.drawtype = Frmmain.DrawTypeEnum.rectangle
                    p4.nodeColour = Pens.Blue
                    p4.layerNumber = 1 '' Layer Signal
                    Dim n4 As Integer = partObject.multipleDevice.padArray.padArrayList.Add(p4)

                End If


            Case AntennaEnum.circular

                ' For a circle the width holds the diameter, 2·radius, and the height stays 0.
                p1.rectangle.Width = 2 * widthA
                p1.rectangle.Height = 0
                p1.rectangle.X = 0
                p1.rectangle.Y = 0
                p1.rectangleOffset.X = 0
                p1.rectangleOffset.Y = 0
                ' The gap text is parsed again here and used as the feed point's X, placed at Y =
                ' −radius.
                p1.connectionPoint.X = BoardOperations.ParseFloatOrZero(GapTextBox.Text)
                p1.connectionPoint.Y = -widthA
                p1.orientationVertical = False
                p1.crossPosition = Frmmain.CrossPostionEnum.left
                p1.offsetNodePositionFlag = True
                p1.drawtype = Frmmain.DrawTypeEnum.circle
                p1.nodeColour = Pens.Blue
                p1.layerNumber = 1 '' Layer Signal
                p1.node = 0
                p1.upDownLeftRight = True
                Dim n As Integer = partObject.multipleDevice.padArray.padArrayList.Add(p1)

        End Select

        ' A new parts form is created only when none exists or the last one was closed. Otherwise
        ' the open one is reused and brought forward.
        If IsNothing(Frmmain.partsFrm) OrElse Frmmain.partsFrm.IsDisposed Then
            Frmmain.partsFrm = New partsForm
        End If

        Frmmain.partsFrm.Show()
        Frmmain.partsFrm.Activate() '' Raise to front   
        Frmmain.partsFrm.BringToFront()

        ' The list index 14 is the same value passed to FindTheMaxDimensionsOfPart below, so the
        ' two must change together.
        Frmmain.partsFrm.partsSelectListBox.SelectedIndex = 14
        ' Pad Part
        partObject.part.partType = Frmmain.Antennaa
        partObject.part.numberOfPorts = 1
        partObject.multipleDevice.padArray.name = NameTextBox.Text
        partObject.part.fileName = NameTextBox.Text
        partObject.part.rotation = 3                      '"0, 1, 2, 3, 4";0: 0 degree, 1: 90 degree, 2: 180 degree, 3: 270 degree    
        partObject.part.footPrint = "ANT01"
        partObject.part.footPrintFlag = True
        partObject.part.copperPourNode1Flag = True
        partObject.part.copperPourNode2Flag = True
        partObject.part.copperPourNode3Flag = True
        partObject.part.copperPourNode4Flag = True
        partObject.part.orientationVertical = True

        ' Get the part dimension
        Frmmain.footPrintForm.FindTheMaxDimensionsOfPart(partObject, 14)

        ' Device fields are set before it is stored, so the parts form receives a fully set-up
        ' device through AddDevice.
        Frmmain.deviceAddedFlag = True
        Device.deviceAdded = True
        Device.name = ""
        Device.location = ""
        Device.noOfPorts = DeviceClass.NumberOfPorts.OnePort '' Default no of ports. Can be changed in properties

        Frmmain.partsFrm.footPrintSelectedFlag = True
        ' device
        partObject.multipleDevice.deviceArray.Clear() '' clear all devices

        ' Clearing first keeps the array at exactly one device, so index 0 on the next line is
        ' always this one.
        Dim m As Integer = partObject.multipleDevice.deviceArray.Add(Device) '' Array of devices count = 1, the first device for default view        
        Frmmain.partsFrm.AddDevice = partObject.multipleDevice.deviceArray(0)  '' Assign the device to the global dproperties page on the partsForm

        ' The main form's part list is emptied, so this antenna part becomes its only entry.
        Frmmain.devicePartArrayList.Clear()
        ' partObjectArrayList
        Dim p As Integer = Frmmain.devicePartArrayList.Add(partObject) '' Array of parts count = 1, the first part for default view

    End Sub
End Class
End Namespace
