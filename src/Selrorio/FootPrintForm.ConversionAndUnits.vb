' Menu handlers of the footprint form that reduce a measured device to a two-port with one
' terminal in common, mirror the pads between layers, switch the part type being edited and pick
' the inductance unit. Both conversions take the nine-term network from ConvertTo3Port and fold
' one port into the common terminal at each frequency point. They then fill magnitude, dB and
' angle through FillDeviceMagLog and store the result over the current device in partObj. The
' layer handlers share _initialized as the current orientation and call ReversePads only on a real
' change. The part-type and unit handlers set _partType, inductorPrefix and the matching labels,
' inputs and menu checks.
Imports PartLayout

Namespace Selrorio
Partial Public Class FootPrintForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a two-port from the three-port by folding the port held in column 1 into the common
    ''' terminal. It runs only when a device is loaded and no conversion has been made yet.
    ''' </summary>
    Private Sub ConvertToBaseGate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommonBaseGateToolStripMenuItem.Click
        Try
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'If Counter of Multiple Device is zero means no input device
            'no conversion needed
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If partObj.multipleDevice.deviceArray.Count <> 0 And convertDeviceflag = False Then

                ' The returned device carries nine parameters per point in columns 1 to 9, with
                ' the frequency in column 0.
                Dim newDevice As DeviceClass = ConvertTo3Port()

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Accepting electrical characteristics
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Note: Zi0 is always equal to the characteristic impedance of line 
                'the device is starting from therefore the noOfSparamter is 4

                Dim convertedDevice As New DeviceClass(newDevice.noOfPoints, 4)
                ' Set before the loop starts, and shared with ConvertToCollectorDrain. While it
                ' stays True, both conversion handlers only beep.
                convertDeviceflag = True
                convertedDevice.TerminalType = DeviceClass.TransistorTerminal.BaseGate
                EBCSGDLabel.Text = ResourceStrings.GetString(30108)
                ' joining Base and Gate together. it is a three port network where port1 ---not connectd--
                'port 2 is the base  now called emitter which is port1 of 3port
                ' we can select any one of port 3 or port 4 to join and another to be port2
                'formula is for 3 port node is used with port1 as common port base and Port3 as common
                'terminal and port 2 as collector gate
                ClearEbcsgdChecks()
                ' ClearEbcsgdChecks runs first, so only this configuration's menu item is left
                ' checked.
                CommonBaseGateToolStripMenuItem.Checked = True

                ' Normalised reference of 1 + 0j, so denom below is 1 + s1 for every frequency
                ' point.
                Dim z0 As ComplexNumber
                z0.re = 1
                z0.im = 0
                Dim j As Integer
                ' The loop runs up to and including noOfPoints, the same bound FillDeviceMagLog
                ' uses.
                For j = 0 To newDevice.noOfPoints
                    Dim s1 As ComplexNumber
                    Dim s2 As ComplexNumber
                    Dim s3 As ComplexNumber
                    Dim s4 As ComplexNumber
                    Dim s5 As ComplexNumber
                    Dim s6 As ComplexNumber
                    Dim s7 As ComplexNumber
                    Dim s8 As ComplexNumber
                    Dim s9 As ComplexNumber
                    Dim denom As ComplexNumber
                    Dim res As ComplexNumber
                    Dim sp11 As ComplexNumber
                    Dim sp12 As ComplexNumber
                    Dim sp21 As ComplexNumber
                    Dim sp22 As ComplexNumber

                    s1.re = newDevice.sParameters(j, 1).real
                    s1.im = newDevice.sParameters(j, 1).imaginary

                    s2.re = newDevice.sParameters(j, 2).real
                    s2.im = newDevice.sParameters(j, 2).imaginary

                    s3.re = newDevice.sParameters(j, 3).real
                    s3.im = newDevice.sParameters(j, 3).imaginary

                    s4.re = newDevice.sParameters(j, 4).real
                    s4.im = newDevice.sParameters(j, 4).imaginary

                    s5.re = newDevice.sParameters(j, 5).real
                    s5.im = newDevice.sParameters(j, 5).imaginary

                    s6.re = newDevice.sParameters(j, 6).real
                    s6.im = newDevice.sParameters(j, 6).imaginary

                    s7.re = newDevice.sParameters(j, 7).real
                    s7.im = newDevice.sParameters(j, 7).imaginary

                    s8.re = newDevice.sParameters(j, 8).real
                    s8.im = newDevice.sParameters(j, 8).imaginary

                    s9.re = newDevice.sParameters(j, 9).real
                    s9.im = newDevice.sParameters(j, 9).imaginary

                    ' With columns 1 to 9 read row by row as S11 to S33, each result has the form
                    ' Sij - Si1*S1j/(1+S11). So the new port 1 is the old port 3 and the new port
                    ' 2 is the old port 2. Example: s1 = 0 and s3 = s7 = 0.5 give res = 0.25, so
                    ' sp11 = s9 - 0.25.
                    denom = ComplexAdd(z0, s1)
                    res = ComplexDiv(ComplexMult(s3, s7), denom)
                    sp11 = ComplexSub(s9, res)

                    ' Same divisor as sp11, with the column-2 and column-7 terms giving the
                    ' reverse transmission.
                    res = ComplexDiv(ComplexMult(s2, s7), denom)
                    sp12 = ComplexSub(s8, res)

                    ' Forward transmission: s6 reduced by s3*s4 over the shared divisor.
                    res = ComplexDiv(ComplexMult(s3, s4), denom)
                    sp21 = ComplexSub(s6, res)

                    ' Output reflection: s5 reduced by s2*s4, keeping the old second port as the
                    ' new port 2.
                    res = ComplexDiv(ComplexMult(s2, s4), denom)
                    sp22 = ComplexSub(s5, res)

                    'converting 3 port to 2 port

                    convertedDevice.sParameters(j, 0).frequency = newDevice.sParameters(j, 0).frequency
                    convertedDevice.sParameters(j, 0).mag = newDevice.sParameters(j, 0).frequency

                    convertedDevice.sParameters(j, 1).real = sp11.re
                    convertedDevice.sParameters(j, 1).imaginary = sp11.im

                    convertedDevice.sParameters(j, 2).real = sp12.re
                    convertedDevice.sParameters(j, 2).imaginary = sp12.im

                    convertedDevice.sParameters(j, 3).real = sp21.re
                    convertedDevice.sParameters(j, 3).imaginary = sp21.im

                    convertedDevice.sParameters(j, 4).real = sp22.re
                    convertedDevice.sParameters(j, 4).imaginary = sp22.im

                Next
                'calculation of mag, log and ang
                FillDeviceMagLog(convertedDevice)

                ' deviceNumber counts from 1, so the converted device replaces the current entry
                ' in place rather than being appended.
                partObj.multipleDevice.deviceArray(partObj.multipleDevice.deviceNumber - 1) = convertedDevice
                ' Marks the main form's device data as changed after the replacement.
                Frmmain.deviceAddedFlag = True
            Else
                ' Reached when no device is loaded or a conversion has already been made.
                Beep()
            End If

        Catch ex As Exception
            ' Any exception in the conversion, including one from ConvertTo3Port or the complex
            ' division, is reported here instead of being propagated.
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(33611), ex)

        End Try

    End Sub

    ''' <summary>
    ''' Derives magnitude, dB and angle in degrees from the real and imaginary parts of columns 1 to
    ''' noOfSParameters at every point. Column 0 is left unchanged.
    ''' </summary>
    Public Sub FillDeviceMagLog(ByRef device As DeviceClass)
        Dim i As Integer
        Dim j As Integer
        For i = 0 To device.noOfPoints

            For j = 1 To device.noOfSParameters

                ' Linear magnitude. For example, 0.6 + 0.8j gives 1.0.
                device.sParameters(i, j).mag = Math.Sqrt(device.sParameters(i, j).real ^ 2 + _
                    device.sParameters(i, j).imaginary ^ 2)

                ' A zero magnitude would make Log10 return negative infinity, so 0 dB is stored
                ' instead.
                If device.sParameters(i, j).mag = 0 Then
                    device.sParameters(i, j).log = 0
                Else
                    ' Voltage-ratio decibels. A magnitude of 0.1 gives -20 dB.
                    device.sParameters(i, j).log = 20 * Math.Log10(device.sParameters(i, j).mag)
                End If

                ' Using absolute values keeps this result in 0 to 90 degrees. The branches below
                ' then restore the quadrant from the signs.
                device.sParameters(i, j).ang = Math.Atan2(Math.Abs(device.sParameters(i, j).imaginary), _
                    Math.Abs(device.sParameters(i, j).real)) * 180 / Math.PI


                ' A zero real part with a non-negative imaginary part, or a zero imaginary part
                ' with a non-negative real part, matches no branch and keeps the unsigned value.
                If device.sParameters(i, j).real > 0 And device.sParameters(i, j).imaginary > 0 Then
                    device.sParameters(i, j).ang = device.sParameters(i, j).ang
                ElseIf device.sParameters(i, j).real < 0 And device.sParameters(i, j).imaginary >= 0 Then
                    ' Second quadrant. For -1 + 1j the base of 45 becomes 135.
                    device.sParameters(i, j).ang = 180 - device.sParameters(i, j).ang
                ElseIf device.sParameters(i, j).real < 0 And device.sParameters(i, j).imaginary < 0 Then
                    ' Third quadrant. For -1 - 1j the base of 45 becomes -135.
                    device.sParameters(i, j).ang = -180 + device.sParameters(i, j).ang
                ElseIf device.sParameters(i, j).real >= 0 And device.sParameters(i, j).imaginary < 0 Then
                    ' Fourth quadrant, including a zero real part. For 1 - 1j the result is -45.
                    device.sParameters(i, j).ang = -device.sParameters(i, j).ang

                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' Same flow as ConvertToBaseGate, but it folds the port held in column 5's row and column into
    ''' the common terminal. It is guarded by the same shared flag.
    ''' </summary>
    Private Sub ConvertToCollectorDrain(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommonCollectorDrainToolStripMenuItem.Click
        Try
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'If Counter of Multiple Device is zero means no input device
            'no conversion needed
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If partObj.multipleDevice.deviceArray.Count <> 0 And convertDeviceflag = False Then

                ' The three-port comes from the same source as in ConvertToBaseGate, with
                ' parameters in columns 1 to 9.
                Dim newDevice As DeviceClass = ConvertTo3Port()

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Accepting electrical characteristics
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Note: Zi0 is always equal to the characteristic impedance of line 
                'the device is starting from therefore the noOfSparamter is 4
                Dim convertedDevice As New DeviceClass(newDevice.noOfPoints, 4)
                ' Raised before any work begins, so after a failure further down, both conversions
                ' still only beep while the flag stays True.
                convertDeviceflag = True

                convertedDevice.TerminalType = DeviceClass.TransistorTerminal.CollectorDrain
                EBCSGDLabel.Text = ResourceStrings.GetString(30127)

                'joining Collector and Drain

                ClearEbcsgdChecks()
                CommonCollectorDrainToolStripMenuItem.Checked = True

                Dim z0 As ComplexNumber
                z0.re = 1
                z0.im = 0
                Dim j As Integer
                For j = 0 To newDevice.noOfPoints
                    Dim s1 As ComplexNumber
                    Dim s2 As ComplexNumber
                    Dim s3 As ComplexNumber
                    Dim s4 As ComplexNumber
                    Dim s5 As ComplexNumber
                    Dim s6 As ComplexNumber
                    Dim s7 As ComplexNumber
                    Dim s8 As ComplexNumber
                    Dim s9 As ComplexNumber
                    Dim denom As ComplexNumber
                    Dim res As ComplexNumber
                    Dim sp11 As ComplexNumber
                    Dim sp12 As ComplexNumber
                    Dim sp21 As ComplexNumber
                    Dim sp22 As ComplexNumber

                    s1.re = newDevice.sParameters(j, 1).real
                    s1.im = newDevice.sParameters(j, 1).imaginary

                    s2.re = newDevice.sParameters(j, 2).real
                    s2.im = newDevice.sParameters(j, 2).imaginary

                    s3.re = newDevice.sParameters(j, 3).real
                    s3.im = newDevice.sParameters(j, 3).imaginary

                    s4.re = newDevice.sParameters(j, 4).real
                    s4.im = newDevice.sParameters(j, 4).imaginary

                    s5.re = newDevice.sParameters(j, 5).real
                    s5.im = newDevice.sParameters(j, 5).imaginary

                    s6.re = newDevice.sParameters(j, 6).real
                    s6.im = newDevice.sParameters(j, 6).imaginary

                    s7.re = newDevice.sParameters(j, 7).real
                    s7.im = newDevice.sParameters(j, 7).imaginary

                    s8.re = newDevice.sParameters(j, 8).real
                    s8.im = newDevice.sParameters(j, 8).imaginary

                    s9.re = newDevice.sParameters(j, 9).real
                    s9.im = newDevice.sParameters(j, 9).imaginary

                    ' The divisor here is 1 + s5. Read row by row, each result is Sij -
                    ' Si2*S2j/(1+S22), so the new ports are the old ports 1 and 3.
                    denom = ComplexAdd(z0, s5)
                    res = ComplexDiv(ComplexMult(s2, s4), denom)
                    ' Input reflection: s1 reduced by s2*s4. For s5 = 0, s2 = 0.2 and s4 = 2, sp11
                    ' = s1 - 0.4.
                    sp11 = ComplexSub(s1, res)

                    res = ComplexDiv(ComplexMult(s2, s6), denom)
                    sp12 = ComplexSub(s3, res)

                    ' Forward transmission from the old port 1 to the old port 3, corrected
                    ' through the folded port.
                    res = ComplexDiv(ComplexMult(s8, s4), denom)
                    sp21 = ComplexSub(s7, res)

                    res = ComplexDiv(ComplexMult(s8, s6), denom)
                    sp22 = ComplexSub(s9, res)

                    'converting 3 port to 2 port

                    convertedDevice.sParameters(j, 0).frequency = newDevice.sParameters(j, 0).frequency
                    convertedDevice.sParameters(j, 0).mag = newDevice.sParameters(j, 0).frequency

                    convertedDevice.sParameters(j, 1).real = sp11.re
                    convertedDevice.sParameters(j, 1).imaginary = sp11.im

                    convertedDevice.sParameters(j, 2).real = sp12.re
                    convertedDevice.sParameters(j, 2).imaginary = sp12.im

                    convertedDevice.sParameters(j, 3).real = sp21.re
                    convertedDevice.sParameters(j, 3).imaginary = sp21.im

                    convertedDevice.sParameters(j, 4).real = sp22.re
                    convertedDevice.sParameters(j, 4).imaginary = sp22.im

                Next
                'calculation of mag, log and ang
                FillDeviceMagLog(convertedDevice)

                ' Overwrites the current device, at a 1-based deviceNumber, with the
                ' collector/drain two-port.
                partObj.multipleDevice.deviceArray(partObj.multipleDevice.deviceNumber - 1) = convertedDevice
                Frmmain.deviceAddedFlag = True
            Else
                ' The same rejection as the base/gate handler: no device loaded, or already
                ' converted.
                Beep()
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(33620), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves all three configuration items unchecked so that the caller can check exactly one.
    ''' </summary>
    Private Sub ClearEbcsgdChecks()
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        'Uncheck all common configurations before check
        ''''''''''''''''''''''''''''''''''''''''''''''''''
        CommonBaseGateToolStripMenuItem.Checked = False
        CommonCollectorDrainToolStripMenuItem.Checked = False
        PortToolStripMenuItem.Checked = False
    End Sub

    ''' <summary>
    ''' _initialized holds whether the pads are currently mirrored. Acting only on a change means
    ''' repeated clicks on the same layer do not flip the pads again.
    ''' </summary>
    Private Sub SetLayerReversed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLayerToolStripMenuItem.Click
        If _initialized = False Then
            _initialized = True
            LayerToolStripLabel.Text = ResourceStrings.GetString(25557)
            ReversePads(partObj)
            PictureBox1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The counterpart of SetLayerReversed. The same ReversePads call restores the pads, because
    ''' the mirror undoes itself.
    ''' </summary>
    Private Sub SetLayerNormal(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BottomLayerToolStripMenuItem.Click
        If _initialized = True Then
            _initialized = False
            LayerToolStripLabel.Text = ResourceStrings.GetString(30639)
            ReversePads(partObj)
            PictureBox1.Refresh()

        End If

    End Sub
    ''' <summary>
    ''' Mirrors each pad of the part about the vertical line x = 0. Its rectangle, connection point
    ''' and port-name position all move together, so labels stay with their pads.
    ''' </summary>
    Public Sub ReversePads(ByRef part As partObjectClass)
        Dim pad As PadClass
        Dim j As Integer
        ' An empty pad list leaves the part untouched.
        For j = 0 To part.multipleDevice.padArray.padArrayList.Count - 1
            pad = part.multipleDevice.padArray.padArrayList(j)
            ' The rectangle's left edge becomes the negated right edge. For X = 2 and Width = 3
            ' (spanning 2 to 5), X becomes -5 (spanning -5 to -2). Applying it twice returns X to
            ' 2.
            pad.rectangle.X = -pad.rectangle.X - pad.rectangle.Width
            pad.connectionPoint.X = -pad.connectionPoint.X
            pad.portNamePos.X = -pad.portNamePos.X

            ' Storing the pad back keeps the change whether PadClass is a class or a structure.
            part.multipleDevice.padArray.padArrayList(j) = pad
        Next
    End Sub


    ''' <summary>
    ''' Switches editing to a device part. It disables the value and coupling inputs and rebuilds
    ''' the port-name list with twelve names.
    ''' </summary>
    Private Sub SelectDevicePart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeviceToolStripMenuItem.Click
        ValueTextBox.Enabled = False
        CouplingFactor1TextBox.Enabled = False
        CouplingFactor2TextBox.Enabled = False
        CouplingFactor3TextBox.Enabled = False
        _partType = PartTypeEnum.Device

        ' The list is cleared first, so switching part types never leaves names from the previous
        ' type.
        PortNameComboBox.Items.Clear()
        Dim portIndex1 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(29457))
        PortNameComboBox.Items.Add(ResourceStrings.GetString(29462))
        Dim portIndex2 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(29467))
        Dim portIndex3 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(29472))
        Dim portIndex4 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(29477))
        Dim portIndex5 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(29482))
        Dim portIndex6 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(29489))
        Dim portIndex7 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(21504))
        Dim portIndex8 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(29492))
        Dim portIndex9 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(21495))
        Dim portIndex10 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(7770))
        PortNameComboBox.Items.Add(ResourceStrings.GetString(29495))
        DeviceNumberLabel.Text = ResourceStrings.GetString(5561)
        DeviceUpButton.Text = ResourceStrings.GetString(29219)
        DeviceDownButton.Text = ResourceStrings.GetString(29271)
        ' The three part-type items are set by hand so that exactly one stays checked.
        DeviceToolStripMenuItem.Checked = True
        IdealTransformerToolStripMenuItem.Checked = False
        MutualInductorsToolStripMenuItem.Checked = False
        PartTypeToolStripLabel.Text = ResourceStrings.GetString(659)
    End Sub


    ''' <summary>
    ''' An ideal transformer takes a single value and two port names. The three coupling inputs stay
    ''' disabled.
    ''' </summary>
    Private Sub SelectIdealTransformer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IdealTransformerToolStripMenuItem.Click
        ValueTextBox.Enabled = True
        ValueLabel.Text = ResourceStrings.GetString(29577)
        CouplingFactor1TextBox.Enabled = False
        CouplingFactor2TextBox.Enabled = False
        CouplingFactor3TextBox.Enabled = False
        _partType = PartTypeEnum.IdealTransformer
        PortNameComboBox.Items.Clear()
        Dim portIndex1 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(29457))
        Dim portIndex2 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(29462))
        DeviceNumberLabel.Text = ResourceStrings.GetString(33629)
        DeviceUpButton.Text = ResourceStrings.GetString(33652)
        DeviceDownButton.Text = ResourceStrings.GetString(33667)
        DeviceToolStripMenuItem.Checked = False
        IdealTransformerToolStripMenuItem.Checked = True
        MutualInductorsToolStripMenuItem.Checked = False
        PartTypeToolStripLabel.Text = ResourceStrings.GetString(28428)
    End Sub

    ''' <summary>
    ''' Mutual inductors enable the value input and all three coupling inputs, and get two port
    ''' names.
    ''' </summary>
    Private Sub SelectMutualInductors(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MutualInductorsToolStripMenuItem.Click
        ValueTextBox.Enabled = True

        ' The label embeds inductorPrefixString, so a unit picked earlier through the unit
        ' handlers still shows when this type is selected again.
        ValueLabel.Text = ResourceStrings.GetString(33686) + inductorPrefixString + ResourceStrings.GetString(17367)
        CouplingFactor1TextBox.Enabled = True
        CouplingFactor2TextBox.Enabled = True
        CouplingFactor3TextBox.Enabled = True
        _partType = PartTypeEnum.MutualInductors
        PortNameComboBox.Items.Clear()
        Dim portIndex1 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(29457))
        Dim portIndex2 As Integer = PortNameComboBox.Items.Add(ResourceStrings.GetString(29462))
        DeviceNumberLabel.Text = ResourceStrings.GetString(33629)
        DeviceUpButton.Text = ResourceStrings.GetString(33652)
        DeviceDownButton.Text = ResourceStrings.GetString(33667)
        DeviceToolStripMenuItem.Checked = False
        IdealTransformerToolStripMenuItem.Checked = False
        MutualInductorsToolStripMenuItem.Checked = True
        PartTypeToolStripLabel.Text = ResourceStrings.GetString(33709)

    End Sub


    ''' <summary>
    ''' Sets the base unit with a multiplier of 1 and no prefix text. Like the other unit handlers,
    ''' it does nothing unless mutual inductors is the selected part type, leaving the previous
    ''' prefix in place.
    ''' </summary>
    Private Sub SetUnitBase(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HToolStripMenuItem.Click
        If MutualInductorsToolStripMenuItem.Checked = True Then
            inductorPrefix = 1
            inductorPrefixString = ""
            ValueLabel.Text = ResourceStrings.GetString(33740)
        End If
    End Sub

    ''' <summary>
    ''' Milli unit. inductorPrefix becomes 0.001, so a value of 5 scaled by it gives 0.005.
    ''' </summary>
    Private Sub SetUnitMilli(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MHToolStripMenuItem.Click
        If MutualInductorsToolStripMenuItem.Checked = True Then
            ' Each step from milli down to pico divides the multiplier by 1000: 1e-3, 1e-6, 1e-9,
            ' 1e-12.
            inductorPrefix = 0.001
            inductorPrefixString = ResourceStrings.GetString(21489)
            ValueLabel.Text = ResourceStrings.GetString(33765)
        End If
    End Sub

    Private Sub SetUnitMicro(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UHToolStripMenuItem.Click
        If MutualInductorsToolStripMenuItem.Checked = True Then
            inductorPrefix = 0.000001
            inductorPrefixString = ResourceStrings.GetString(21486)
            ValueLabel.Text = ResourceStrings.GetString(33792)
        End If
    End Sub

    Private Sub SetUnitNano(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NHToolStripMenuItem.Click
        If MutualInductorsToolStripMenuItem.Checked = True Then
            ' Nano unit. A value of 3 scaled by this prefix gives 3e-9.
            inductorPrefix = 0.000000001
            inductorPrefixString = ResourceStrings.GetString(21483)
            ValueLabel.Text = ResourceStrings.GetString(33819)
        End If
    End Sub

    Private Sub SetUnitPico(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PHToolStripMenuItem.Click
        If MutualInductorsToolStripMenuItem.Checked = True Then
            inductorPrefix = 0.000000000001
            inductorPrefixString = ResourceStrings.GetString(21480)
            ValueLabel.Text = ResourceStrings.GetString(33846)
        End If
    End Sub

    ''' <summary>
    ''' Kinds of part the form can edit, stored in _partType by the three selection handlers. The
    ''' values are fixed at 0, 1 and 2.
    ''' </summary>
    Public Enum PartTypeEnum As Integer
        Device = 0
        IdealTransformer = 1
        MutualInductors = 2
    End Enum

End Class
End Namespace
