' Moves a part's data between the part object and this form's input controls.
' FillInBlanksOfCurrentpart resets a part's drawing, file and label fields to defaults.
' FillInRestOfCurrentpart copies microstrip values from the text boxes and from the shared
' Frmmain.microStripLine into the part, and returns a display name. DoSelectedPart goes the other
' way: it loads a stored part back into the controls, choosing the fields by the part's type.
' These methods share state on Frmmain (frequencyRange, microStripLine, devicePartArrayList,
' fileLocation). Dimensions are shown in the text boxes at 1000 times their stored value, and
' frequencies at the stored value divided by frequencyRange.
Option Compare Text

Imports System.Math
Imports PartLayout

Namespace Selrorio
Partial Public Class partsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Changes are made in place on part.part. If an exception is caught, the fields set before it
    ''' keep their new values and the rest keep their old ones.
    ''' </summary>
    Public Sub FillInBlanksOfCurrentpart(ByRef part As partObjectClass)

        Try


            ' The stored frequency is the typed number times Frmmain.frequencyRange. For example,
            ' "2" with a factor of 1000 stores 2000, and DoSelectedPart divides by the same factor
            ' to show "2" again.
            part.part.designFrequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange
            part.part.printGraphic = True
            part.part.RCL = ""
            part.part.fileName = ""
            part.part.locationOfFile = ""
            part.part.footPrint = ""
            part.part.prefixLetter = ""
            ' The colour depends on the partType already held by the part, so the type has to be
            ' assigned before this call for the colour to match.
            If part.part.partType = Frmmain.Lumpedd Then
                part.part.drawColour = Pens.Magenta

            Else
                part.part.drawColour = Pens.Orange

            End If

            part.part.drawString = ""
            part.part.drawStringColour = Brushes.Black
            part.part.drawStringBrush = Brushes.Black
            ' A new 8-point Font is built on each call, using the family name from the resource
            ' table.
            part.part.drawStringFont = New Font(ResourceStrings.GetString(14881), 8)
            part.part.drawDescriptionString = ""
            part.part.drawImageFlag = False
            part.part.drawImage = Frmmain.blankImage
            ' All four nodes get the same defaults: position offset enabled and a blue pen.
            part.part.offsetNodePositionFlag1 = True
            part.part.offsetNodePositionFlag2 = True
            part.part.offsetNodePositionFlag3 = True
            part.part.offsetNodePositionFlag4 = True

            part.part.nodeColour1 = Pens.Blue
            part.part.nodeColour2 = Pens.Blue
            part.part.nodeColour3 = Pens.Blue
            part.part.nodeColour4 = Pens.Blue
        Catch ex As Exception
            ' The error is shown to the user and not rethrown, so the caller goes on with a partly
            ' filled part.
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(73619), ex)

        End Try
    End Sub

    ''' <summary>
    ''' Reads Zl, theta, Ereff and type from Frmmain.microStripLine, so those values must be
    ''' computed before this is called.
    ''' </summary>
    Public Function FillInRestOfCurrentpart(ByRef part As partObjectClass, ByVal pNumber As Integer) As String

        Try

            ' The same number is written to the shared line and to the part so that the two agree.
            Frmmain.microStripLine.partTypeNumber = pNumber
            part.part.partTypeNumber = pNumber
            part.part.Value = Frmmain.microStripLine.Zl
            part.part.Zo = BoardOperations.ParseFloatOrZero(ImpedanceTextBox.Text)
            ' The text boxes hold thousandths of the stored unit. For example, "1.5" stores
            ' 0.0015.
            part.part.width = BoardOperations.ParseFloatOrZero(WidthTextBox.Text) / 1000.0!
            part.part.length = BoardOperations.ParseFloatOrZero(LengthTextBox.Text) / 1000.0!
            part.part.partType = Frmmain.microStripLine.type
            part.part.theta = Frmmain.microStripLine.theta
            part.part.Ereff = Frmmain.microStripLine.Ereff
            part.part.designFrequency = BoardOperations.ParseFloatOrZero(DesignFrequencyTextBox.Text) * Frmmain.frequencyRange
            ' Keeps Frmmain's component sweep frequency equal to the design frequency of the part
            ' just filled.
            Frmmain.componentSweepfreq = part.part.designFrequency
            part.part.numberOfPorts = 2
            part.part.partType = Frmmain.Microstriplinee

            Dim prtName As String = ""

            ' The checks run in order on width, then length, then Value. The first infinite one
            ' shows its own message and sets the fixed resource name, and the later checks are
            ' skipped.
            If Double.IsInfinity(part.part.width) = True Then
                ChartUtilities.ShowMessage(ResourceStrings.GetString(73628))
                prtName = ResourceStrings.GetString(73663)

            ElseIf Double.IsInfinity(part.part.length) = True Then
                ChartUtilities.ShowMessage(ResourceStrings.GetString(73674))
                prtName = ResourceStrings.GetString(73663)

            ElseIf Double.IsInfinity(part.part.Value) = True Then
                ChartUtilities.ShowMessage(ResourceStrings.GetString(73711))
                prtName = ResourceStrings.GetString(73663)

            Else

                ' Each value is rounded to two decimals with CInt(100*x)/100. For example, Value
                ' 50.456 gives CInt(5045.6)=5046, then 50.46. Width 0.0015 is first scaled back by
                ' 1000, so 100*1.5 gives 150, then 1.5. CInt rounds exact halves to even.
                prtName = pNumber & ResourceStrings.GetString(20985) & CInt(100.0! * part.part.Value) / 100 & ResourceStrings.GetString(21000) & CInt(100.0! * part.part.theta) / 100 & ResourceStrings.GetString(21013) & CInt(100.0! * part.part.width * 1000.0!) / 100 & ResourceStrings.GetString(21024) & CInt(100.0! * part.part.length * 1000.0!) / 100 & ResourceStrings.GetString(21083)
            End If

            ' Runs on both the valid path and the infinite-value path, before the name is
            ' returned.
            Frmmain.microStripLine.SetBottomRightPos()

            Return prtName

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(73754), ex)

            ' An empty string on failure lets callers tell a failure apart from the fixed name
            ' used for infinite values.
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Only these twelve boxes are cleared. Others, such as LumpedTextBox, CouplingTextBox,
    ''' ErTextBox and PortNumberTextBox, keep their earlier text unless a case below writes to them.
    ''' A part type with no matching case leaves the form with just these boxes cleared.
    ''' </summary>
    Public Sub DoSelectedPart(ByRef part As partObjectClass)
        sTextBox.Text = ""
        ErevenTextBox.Text = ""
        EroddTextBox.Text = ""
        ZooTextBox.Text = ""
        ZoeTextBox.Text = ""
        EreffTextBox.Text = ""
        WidthTextBox.Text = ""
        LengthTextBox.Text = ""
        Width2TextBox.Text = ""
        DesignFrequencyTextBox.Text = ""
        AngleTextBox.Text = ""
        ImpedanceTextBox.Text = ""
        Select Case part.part.partType


                    'lumped part
            Case Frmmain.Lumpedd
                partsSelectListBox.SelectedIndex = 0
                ' Option Compare Text makes this comparison ignore case. When it matches, the
                ' value is shown as a real part and an imaginary part. A negative imaginary part
                ' brings its own minus sign, so Value 10 and imaginary -5 give "10-5" followed by
                ' the prefix and RCL. Otherwise the separator string goes between the two parts.
                If part.part.RCL = ResourceStrings.GetString(7818) Then
                    If part.part.valueImaginary < 0 Then
                        LumpedTextBox.Text = CStr(part.part.Value) & CStr(part.part.valueImaginary) & part.part.prefixLetter & part.part.RCL
                    Else
                        LumpedTextBox.Text = CStr(part.part.Value) & ResourceStrings.GetString(15733) & CStr(part.part.valueImaginary) & part.part.prefixLetter & part.part.RCL

                    End If
                Else
                    LumpedTextBox.Text = CStr(part.part.Value) & part.part.prefixLetter & part.part.RCL

                End If
                ' Restores the footprint choice from the index stored on the part.
                LumpedComboBox.SelectedIndex = part.part.footPrintSelectedIndex
                ' Multiplies the stored dimensions by 1000, which reverses the /1000 applied in
                ' FillInRestOfCurrentpart.
                WidthTextBox.Text = CStr(part.part.width * 1000.0!)
                Width2TextBox.Text = CStr(part.part.length2 * 1000.0!)
                LengthTextBox.Text = CStr(part.part.length * 1000.0!)
                PortNumberLabel.Text = ResourceStrings.GetString(67811)
                PortNumberTextBox.Enabled = True
                PortNumberTextBox.Text = part.part.descriptionString
                'MicroStrip part

            Case Frmmain.Microstriplinee

                partsSelectListBox.SelectedIndex = 1
                ImpedanceTextBox.Text = CStr(part.part.Zo)
                WidthTextBox.Text = CStr(part.part.width * 1000.0!)
                LengthTextBox.Text = CStr(part.part.length * 1000.0!)
                AngleTextBox.Text = CStr(part.part.theta)
                EreffTextBox.Text = CStr(part.part.Ereff)
                ' Divides by frequencyRange, the inverse of the multiplication used when the
                ' frequency was stored.
                DesignFrequencyTextBox.Text = CStr(part.part.designFrequency / Frmmain.frequencyRange)
                PortNumberLabel.Text = ResourceStrings.GetString(67811)
                PortNumberTextBox.Enabled = True
                PortNumberTextBox.Text = part.part.descriptionString

            ' Coupled lines show the even-mode and odd-mode values in their own boxes and blank
            ' the single Ereff box. The separation is scaled by 1000 like the other dimensions.
            Case Frmmain.Microstripcoupledd

                partsSelectListBox.SelectedIndex = 2
                ImpedanceTextBox.Text = CStr(part.part.Zo)
                WidthTextBox.Text = CStr(part.part.width * 1000.0!)
                LengthTextBox.Text = CStr(part.part.length * 1000.0!)
                AngleTextBox.Text = CStr(part.part.theta)
                EreffTextBox.Text = ""
                DesignFrequencyTextBox.Text = CStr(part.part.designFrequency / Frmmain.frequencyRange)
                sTextBox.Text = CStr(part.part.separation * 1000.0!)
                ErevenTextBox.Text = CStr(part.part.EreffEven)
                EroddTextBox.Text = CStr(part.part.EreffOdd)
                ZooTextBox.Text = CStr(part.part.zoo)
                ZoeTextBox.Text = CStr(part.part.zoe)
                CouplingTextBox.Text = CStr(part.part.coupling)
                PortNumberLabel.Text = ResourceStrings.GetString(67811)
                PortNumberTextBox.Enabled = True
                PortNumberTextBox.Text = part.part.descriptionString
                'Port

            Case Frmmain.Portt

                partsSelectListBox.SelectedIndex = 5
                PortNumberLabel.Text = ResourceStrings.GetString(64015)
                PortNumberTextBox.Enabled = True
                ' A port shows only the first entry of its portNumber array.
                PortNumberTextBox.Text = CStr(part.part.portNumber(1))

            Case Frmmain.Junctionn
                partsSelectListBox.SelectedIndex = 6

                WidthTextBox.Text = CStr(part.part.width * 1000.0!)
                LengthTextBox.Text = CStr(part.part.length * 1000.0!)
                ' A junction's height is shown in the second width box, scaled by 1000.
                Width2TextBox.Text = CStr(part.part.junctionHeight * 1000.0!)

            Case Frmmain.Devicee
                partsSelectListBox.SelectedIndex = 7

                WidthTextBox.Text = CStr(part.part.width * 1000.0!)
                LengthTextBox.Text = CStr(part.part.length * 1000.0!)
                LumpedTextBox.Text = part.part.RCL
                DesignFrequencyTextBox.Text = CStr(part.part.designFrequency / Frmmain.frequencyRange)
                DeviceTextBox.Text = part.part.fileName
                ' The device's file location is kept on Frmmain, and the shared device list is
                ' cleared so that afterwards it holds only this part.
                Frmmain.fileLocation = part.part.locationOfFile

                Frmmain.devicePartArrayList.Clear()
                Dim dr As Integer = Frmmain.devicePartArrayList.Add(part)

            Case Frmmain.Antennaa
                partsSelectListBox.SelectedIndex = 14
                WidthTextBox.Text = CStr(part.part.width * 1000.0!)
                LengthTextBox.Text = CStr(part.part.length * 1000.0!)
                LumpedTextBox.Text = part.part.RCL
                DesignFrequencyTextBox.Text = CStr(part.part.designFrequency / Frmmain.frequencyRange)
                DeviceTextBox.Text = part.part.fileName
                Frmmain.fileLocation = part.part.locationOfFile

                Frmmain.devicePartArrayList.Clear()
                Frmmain.devicePartArrayList.Add(part)

            Case Frmmain.Radial_Stubb
                partsSelectListBox.SelectedIndex = 8

                ' Most stub values come from the radialStub object. Length comes from part.part.
                ' Distance and length are scaled by 1000, while width and inner radius are shown
                ' as stored.
                AngleTextBox.Text = CStr(part.radialStub.theta)
                LumpedTextBox.Text = CStr(part.radialStub.InnerRadius)
                DesignFrequencyTextBox.Text = CStr(part.radialStub.frequency)
                ErTextBox.Text = CStr(part.radialStub.RelativePermittivity)
                hTextBox.Text = CStr(part.radialStub.Distance * 1000.0!)
                LengthTextBox.Text = CStr(part.part.length * 1000.0!)
                WidthTextBox.Text = CStr(part.radialStub.width)
                DesignFrequencyTextBox.Text = CStr(part.radialStub.designFrequency / Frmmain.frequencyRange)

            Case Frmmain.Viass

                partsSelectListBox.SelectedIndex = 9

                ' Via values come from the vias object. Height, diameter and thickness are scaled
                ' by 1000, while load impedance and resistivity are shown unscaled.
                ErTextBox.Text = CStr(part.vias.RelativePermittivity)
                hTextBox.Text = CStr(part.vias.SubstrateHeight * 1000.0!)
                LengthTextBox.Text = CStr(part.part.length * 1000.0!)
                WidthTextBox.Text = CStr(part.part.width * 1000.0!)
                LumpedTextBox.Text = CStr(part.vias.diameter * 1000.0!)
                ImpedanceTextBox.Text = CStr(part.vias.LoadImpedance)
                ThicknessTextBox.Text = CStr(part.vias.Thickness * 1000.0!)
                ResistanceTextBox.Text = CStr(part.vias.Resistivity)
                DesignFrequencyTextBox.Text = CStr(part.part.designFrequency / Frmmain.frequencyRange)

            Case Frmmain.Wiree
                partsSelectListBox.SelectedIndex = 10
                If part.part.RCL = ResourceStrings.GetString(7818) Then
                    If part.part.valueImaginary < 0 Then
                        LumpedTextBox.Text = CStr(part.part.Value) & CStr(part.part.valueImaginary) & part.part.prefixLetter & part.part.RCL
                    Else
                        LumpedTextBox.Text = CStr(part.part.Value) & ResourceStrings.GetString(15733) & CStr(part.part.valueImaginary) & part.part.prefixLetter & part.part.RCL

                    End If

                Else
                    LumpedTextBox.Text = CStr(part.part.Value) & part.part.prefixLetter & part.part.RCL

                End If
                LumpedComboBox.SelectedIndex = part.part.footPrintSelectedIndex
                ' Shows the wire height shared on Frmmain, not a value held on this part.
                Width2TextBox.Text = CStr(Frmmain.wireHeight)
                WidthTextBox.Text = CStr(part.part.width * 1000.0!)
                LengthTextBox.Text = CStr(part.part.length * 1000.0!)

            Case Frmmain.DiagonalMicrostriplinee

                ' With the flag set, each of the four points is shown as its X and Y divided by
                ' 10, joined by the separator string. For example, a point at (25, 40) shows 2.5,
                ' then the separator, then 4.
                If part.part.diagonalOrTaperFlag = True Then
                    partsSelectListBox.SelectedIndex = 11
                    WidthTextBox.Text = CStr(CDbl(CStr(part.part.point1.X)) / 10) & ResourceStrings.GetString(7118) & CStr(CDbl(CStr(part.part.point1.Y)) / 10)
                    LengthTextBox.Text = CStr(CDbl(CStr(part.part.point3.X)) / 10) & ResourceStrings.GetString(7118) & CStr(CDbl(CStr(part.part.point3.Y)) / 10)
                    Width2TextBox.Text = CStr(CDbl(CStr(part.part.point2.X)) / 10) & ResourceStrings.GetString(7118) & CStr(CDbl(CStr(part.part.point2.Y)) / 10)
                    sTextBox.Text = CStr(CDbl(CStr(part.part.point4.X)) / 10) & ResourceStrings.GetString(7118) & CStr(CDbl(CStr(part.part.point4.Y)) / 10)
                Else
                    partsSelectListBox.SelectedIndex = 12

                    ' The layout is chosen by the combo box's current selection, not by data on
                    ' the part. Any index other than 0 or 1 leaves these boxes cleared.
                    Select Case DiagonalTaperComboBox.SelectedIndex
                        Case 0
                            ' Index 0 shows each end's width as a Y difference and the length as
                            ' an X difference. For example, point1.Y 60 and point2.Y 20 give 4,
                            ' and point4.X 150 and point1.X 50 give 10.
                            WidthTextBox.Text = CStr((part.part.point1.Y - part.part.point2.Y) / 10.0!)
                            Width2TextBox.Text = CStr((part.part.point4.Y - part.part.point3.Y) / 10.0!)
                            LengthTextBox.Text = CStr((part.part.point4.X - part.part.point1.X) / 10.0!)
                        Case 1
                            WidthTextBox.Text = CStr(CDbl(CStr(part.part.point1.X)) / 10) & ResourceStrings.GetString(7118) & CStr(CDbl(CStr(part.part.point1.Y)) / 10)
                            LengthTextBox.Text = CStr(CDbl(CStr(part.part.point3.X)) / 10) & ResourceStrings.GetString(7118) & CStr(CDbl(CStr(part.part.point3.Y)) / 10)
                            Width2TextBox.Text = CStr(CDbl(CStr(part.part.point2.X)) / 10) & ResourceStrings.GetString(7118) & CStr(CDbl(CStr(part.part.point2.Y)) / 10)
                            sTextBox.Text = CStr(CDbl(CStr(part.part.point4.X)) / 10) & ResourceStrings.GetString(7118) & CStr(CDbl(CStr(part.part.point4.Y)) / 10)
                    End Select
                End If

                'label
            Case Frmmain.Labell
                ' A label selects the same list index as a port and shows its description text in
                ' the port number box.
                partsSelectListBox.SelectedIndex = 5
                PortNumberTextBox.Text = part.part.drawDescriptionString

        End Select

    End Sub

End Class

End Namespace
