' Handles mouse and paint events on the main form for the Cartesian plot (PictureBox3), the
' coloured check list and the Smith chart. With the plot cursor on, moving the mouse over the plot
' maps its x position to a frequency and clamps it to the data range. GetSParamertesFromFrequency
' then interpolates the S-parameters of every checked entry in textArray at that frequency, and
' all three views are redrawn. Left-clicking the plot toggles the cursor. During a component
' sweep, right-clicking writes the last cursor value, held in the form-level frequency field, back
' into the swept part and updates the board list and the parts list. A right click therefore only
' uses a meaningful value after the cursor has been on and the mouse has moved.
Option Compare Text

Imports System.Math
Imports PartLayout

Namespace Selrorio
Partial Public Class Frmmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The handler does nothing until a left click has set cursorOnFlag. The value it leaves in the
    ''' frequency field is what a right click later writes into the swept part.
    ''' </summary>
    Private Sub OnCartesianPlotMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseMove
        Try
            Dim unitSqString As String = ""
            Dim frequencyString As String = ""

            ' cursorOnFlag is toggled only by the left-click branch of OnPictureBox3MouseDown.
            If cartesianPictureBox3.cursorOnFlag Then
                frequency = cartesianPictureBox3.FrequencyFromMouse(e.X) 'get cursor position in frequency
                'set maxMin here so that if initial run parameters are changed graph changes with them
                If componentSweepFlag = False Then
                    If FDTDModeFlag = False Then
                        ' The clamp limits come from the magnitude of element 0 of sMax and sMin
                        ' in whichever dataset, normal or FDTD, is being shown.
                        maxMin.maxFrequency = SParameterData.sMax(0).mag
                        maxMin.minFrequency = SParameterData.sMin(0).mag
                    Else
                        maxMin.maxFrequency = FDTDSParameterData.sMax(0).mag
                        maxMin.minFrequency = FDTDSParameterData.sMin(0).mag
                    End If

                    unitSqString = ResourceStrings.GetString(7257)
                    frequencyString = frequencyRangeString
                Else 'set maxMin here so that if initial run parameters are changed graph changes with them
                    ' During a component sweep the limits are always taken from SParameterData,
                    ' whatever FDTDModeFlag says.
                    maxMin.maxFrequency = SParameterData.sMax(0).mag
                    maxMin.minFrequency = SParameterData.sMin(0).mag

                    ' The prefix and suffix around the displayed number depend on the part type.
                    ' For a part type not listed here, such as a mutual inductor, both stay empty.
                    If componentSweeppart.part.partType = Microstriplinee Then
                        unitSqString = ResourceStrings.GetString(37384)
                        frequencyString = ResourceStrings.GetString(37399)
                    ElseIf componentSweeppart.part.partType = Lumpedd Then
                        unitSqString = ""
                        ' For a lumped part the suffix is the part's prefix letter followed by its
                        ' RCL text.
                        frequencyString = componentSweeppart.part.prefixLetter & componentSweeppart.part.RCL
                    ElseIf componentSweeppart.part.partType = IdealTransformerr Then
                        unitSqString = ""
                        frequencyString = ResourceStrings.GetString(37416)
                    End If
                End If

                ' With limits 1 and 10, a mouse position that maps to 12 gives 10. The cursor
                ' therefore never leaves the data, so the interpolation below always has points to
                ' work between.
                If frequency < maxMin.minFrequency Then
                    frequency = maxMin.minFrequency
                ElseIf frequency > maxMin.maxFrequency Then
                    frequency = maxMin.maxFrequency
                End If

                ' The interpolation uses the same dataset as the limits outside a sweep, and it
                ' updates the checked textArray entries that the check list draws.
                If FDTDModeFlag Then
                    GetSParamertesFromFrequency(frequency, FDTDSParameterData)
                Else
                    GetSParamertesFromFrequency(frequency, SParameterData)
                End If

                ' Outside a sweep the value is divided by frequencyRange for display; for example,
                ' 2500 with a range of 1000 becomes 2.5. The field keeps this scaled value. In a
                ' sweep it is left unscaled, because it is the swept parameter itself.
                If componentSweepFlag = False Then
                    frequency = frequency / frequencyRange
                End If

                ' The text is built as unit prefix, then the value rounded to three decimals, then
                ' the range or unit suffix.
                InfoTextBox.Text = unitSqString & CStr(PartPlacement.RoundToThousandth(frequency)) & frequencyString
                'the cordinates are converted here so that the scale can be accessed when the graph is drawn
                cartesianPictureBox3.mouseX = e.X
                cartesianPictureBox3.mouseY = e.Y

                ' All three views are redrawn so the cursor line, the Smith marker and the check
                ' list values move together.
                SmithPictureBox.Refresh()
                PictureBox3.Refresh()
                CheckListPictureBox.Refresh()
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(11288), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the plotting object's size in step with the control, so frequency mapping and drawing
    ''' work with the current dimensions.
    ''' </summary>
    Private Sub OnPictureBox3Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Resize
        Try
            cartesianPictureBox3.Height = PictureBox3.Height
            cartesianPictureBox3.Width = PictureBox3.Width
            PictureBox3.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(37429), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Wired to MouseClick. Both buttons are ignored while fdtdRunFlag is set.
    ''' </summary>
    Private Sub OnPictureBox3MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Left And fdtdRunFlag = False Then
                cartesianPictureBox3.cursorOnFlag = Not cartesianPictureBox3.cursorOnFlag 'toggle cursor
                PictureBox3.Refresh()

            ElseIf e.Button = Windows.Forms.MouseButtons.Right And fdtdRunFlag = False Then
                Dim singleFrequency As Single
                Dim electricLengthValueSingle As Single

                Dim partObject As New partObjectClass

                ' A right click does nothing unless a component sweep is active and the swept part
                ' is one of these four types.
                If ((componentSweeppart.part.partType = Microstriplinee Or componentSweeppart.part.partType = Lumpedd Or componentSweeppart.part.partType = IdealTransformerr Or componentSweeppart.part.partType = MutualInductorss) And componentSweepFlag = True) Then

                    ' The value is the one left by the last mouse move. It is echoed to
                    ' MessageRichTextBox as well.
                    singleFrequency = frequency
                    MessageRichTextBox.Text = CStr(singleFrequency)
                    If componentSweeppart.part.partType = Microstriplinee Then

                        ' The part is removed, updated and re-placed only when ReleaseSharedNodes
                        ' returns True. Otherwise the board and the list stay as they were.
                        If BoardOperations.ReleaseSharedNodes(boardComponentsTop, componentSweeppart) Then
                            boardComponentsTop.RemoveAt(componentSweeppartIndex) 'remove the component with its unit info
                            componentSweeppart.part.theta = singleFrequency
                            ' The physical length is c·|θ| / (360·designFrequency·√Ereff). For θ =
                            ' 90 it is a quarter of c/(f·√Ereff). Abs keeps a negative cursor
                            ' value from giving a negative length.
                            electricLengthValueSingle = SpeedOfLight * Abs(singleFrequency) / (360 * componentSweeppart.part.designFrequency * Sqrt(componentSweeppart.part.Ereff))
                            componentSweeppart.part.length = electricLengthValueSingle
                            ' Re-placed at the new length, so the drawn line matches the new
                            ' electrical length.
                            BoardOperations.PlacePartNearNode(boardComponentsTop, componentSweeppart, electricLengthValueSingle, singleFrequency)

                            ' CInt(100*x)/100 rounds to two decimals. Width and length are first
                            ' multiplied by 1000; for example, a width of 0.001234 is shown as
                            ' 1.23.
                            Dim newPartString As String = CStr(componentSweeppart.part.partTypeNumber) & ResourceStrings.GetString(20985) & componentSweeppart.part.descriptionString & _
                            ResourceStrings.GetString(7947) & CStr(CInt(100 * componentSweeppart.part.Value) / 100) & ResourceStrings.GetString(21000) & CStr(CInt(100 * componentSweeppart.part.theta) / 100) & _
                            ResourceStrings.GetString(21013) & CStr(CInt(100 * componentSweeppart.part.width * 1000) / 100) & ResourceStrings.GetString(21024) & CStr(CInt(100 * componentSweeppart.part.length * 1000) / 100) & ResourceStrings.GetString(21083)

                            ' Assumes the swept part is the selected list entry. A SelectedIndex
                            ' of -1 would throw and reach the Catch.
                            partsListBox.Items.Item(partsListBox.SelectedIndex) = newPartString
                            ' The parts list is kept index-aligned with partsListBox, so it is
                            ' updated at the same index.
                            currentpartObject.part = componentSweeppart.part
                            parts.Item(partsListBox.SelectedIndex) = currentpartObject
                            ' Node connectivity is recomputed after the part was removed and
                            ' re-placed.
                            BoardOperations.ResetUnconnectedNodes(boardComponentsTop)
                            PictureBox1.Refresh()
                        End If
                    ElseIf componentSweeppart.part.partType = Lumpedd Then

                        ' For a lumped part the cursor value becomes the component value directly.
                        componentSweeppart.part.Value = singleFrequency
                        ' The list text shows the value to three decimals with its unit, then
                        ' width and length formatted by FormatMicrons.
                        Dim newPartString As String = CStr(componentSweeppart.part.partTypeNumber) & ResourceStrings.GetString(21525) & componentSweeppart.part.descriptionString & _
                        CStr(PartPlacement.RoundToThousandth(componentSweeppart.part.Value)) & componentSweeppart.part.prefixLetter & componentSweeppart.part.RCL & _
                        ResourceStrings.GetString(7947) & GerberWriter.FormatMicrons(componentSweeppart.part.width) & ResourceStrings.GetString(7950) & GerberWriter.FormatMicrons(componentSweeppart.part.length) & ResourceStrings.GetString(7957)

                        partsListBox.Items.Item(partsListBox.SelectedIndex) = newPartString
                        currentpartObject.part.Value = componentSweeppart.part.Value

                        'the width, length and prefix used when drawing are all part of part rather than padArray so it needs to be copied into currentpartObject
                        currentpartObject.part.RCL = componentSweeppart.part.RCL
                        currentpartObject.part.Value = componentSweeppart.part.Value
                        currentpartObject.part.prefix = componentSweeppart.part.prefix
                        currentpartObject.part.width = componentSweeppart.part.width
                        currentpartObject.part.length = componentSweeppart.part.length
                        currentpartObject.part.partTypeNumber = componentSweeppart.part.partTypeNumber 'used to identify it in the parts array list
                        parts.Item(partsListBox.SelectedIndex) = currentpartObject

                        ' Nodes are re-evaluated before the board copies are updated below.
                        BoardOperations.ResetUnconnectedNodes(boardComponentsTop)

                        ' Every board entry that shares the part type number gets the new Value,
                        ' so all placed copies match the list.
                        For f As Single = 0 To boardComponentsTop.Count - 1
                            partObject = boardComponentsTop.Item(f)
                            If partObject.part.partTypeNumber = currentpartObject.part.partTypeNumber Then
                                partObject.part.Value = currentpartObject.part.Value
                                boardComponentsTop.Item(f) = partObject
                            End If
                        Next
                    ElseIf componentSweeppart.part.partType = IdealTransformerr Then
                        ' For an ideal transformer, only the pads of the selected coil change. All
                        ' coil values are then gathered to rebuild the part's fileName and list
                        ' text.
                        Dim newPartString As String
                        Dim padA As PadClass
                        Dim parameterValue(3) As Single

                        For f As Integer = 0 To boardComponentsTop.Count - 1 'Look for parts array with current part type number
                            partObject = boardComponentsTop.Item(f)
                            If partObject.part.partTypeNumber = currentpartObject.part.partTypeNumber Then
                                For pad As Integer = 0 To partObject.multipleDevice.padArray.padArrayList.Count - 1 'Look for selected pad
                                    padA = partObject.multipleDevice.padArray.padArrayList.Item(pad)
                                    ' selectTransformerCoil counts from 1 while deviceNumber
                                    ' counts from 0, so coil 1 matches device 0.
                                    If padA.deviceNumber = (selectTransformerCoil - 1) Then
                                        padA.value = singleFrequency
                                        partObject.multipleDevice.padArray.padArrayList.Item(pad) = padA
                                    End If

                                    ' Keeps the value of the last pad seen for each of devices 0
                                    ' to 2. Pads with other device numbers are skipped here.
                                    Select Case padA.deviceNumber
                                        Case 0
                                            parameterValue(0) = padA.value
                                        Case 1
                                            parameterValue(1) = padA.value
                                        Case 2
                                            parameterValue(2) = padA.value
                                    End Select
                                Next
                                ' Joins two or three coil values with a separator, each formatted
                                ' with the resource format string; for example, devices 0 and 1
                                ' holding 1 and 4 give "1", separator, "4". Any other deviceNumber
                                ' leaves fileName unchanged.
                                Select Case currentpartObject.multipleDevice.deviceNumber
                                    Case 2
                                        currentpartObject.part.fileName = parameterValue(0).ToString(ResourceStrings.GetString(15705)) & ResourceStrings.GetString(31631) & parameterValue(1).ToString(ResourceStrings.GetString(15705))
                                    Case 3
                                        currentpartObject.part.fileName = parameterValue(0).ToString(ResourceStrings.GetString(15705)) & ResourceStrings.GetString(31631) & parameterValue(1).ToString(ResourceStrings.GetString(15705)) & ResourceStrings.GetString(31631) & parameterValue(2).ToString(ResourceStrings.GetString(15705))
                                End Select

                                ' Runs inside the board loop, so each matching board part rewrites
                                ' the same selected list entry.
                                newPartString = CStr(partObject.part.partTypeNumber) & ResourceStrings.GetString(37438) & currentpartObject.part.fileName & ResourceStrings.GetString(37477)
                                partsListBox.Items.Item(partsListBox.SelectedIndex) = newPartString
                                boardComponentsTop.Item(f) = partObject
                            End If
                        Next
                    ElseIf componentSweeppart.part.partType = MutualInductorss Then
                        ' Same flow as the transformer branch, but SetPadValueByDevice also
                        ' records the new value, and the fileName includes the prefix letter and
                        ' the coupling factors.
                        Dim newPartString As String
                        Dim padA As PadClass
                        Dim parameterValue(2) As Single
                        Dim coupleValue(2) As Single

                        For component As Integer = 0 To boardComponentsTop.Count - 1 'Look for part in the array list
                            partObject = boardComponentsTop.Item(component)
                            If partObject.part.partTypeNumber = currentpartObject.part.partTypeNumber Then 'look for selected pad and replace its values
                                For pad As Integer = 0 To partObject.multipleDevice.padArray.padArrayList.Count - 1
                                    padA = partObject.multipleDevice.padArray.padArrayList.Item(pad)
                                    ' As above, coil numbers are one higher than device numbers.
                                    If padA.deviceNumber = selectTransformerCoil - 1 Then 'replaces values in the pads array list with updated values
                                        padA.value = singleFrequency
                                        partObject.multipleDevice.padArray.padArrayList.Item(pad) = padA
                                        FootprintTools.SetPadValueByDevice(partObject, padA.deviceNumber, singleFrequency)
                                    End If
                                    Select Case padA.deviceNumber 'From the updated values build up the values for the units file and for the parts array list
                                        Case 0
                                            parameterValue(0) = padA.value
                                        Case 1
                                            parameterValue(1) = padA.value
                                        Case 2
                                            parameterValue(2) = padA.value
                                    End Select

                                    ' The coupling factors come from currentpartObject rather than
                                    ' from the pad, so every pass copies the same three values.
                                    coupleValue(0) = currentpartObject.part.couplingFactor(0)
                                    coupleValue(1) = currentpartObject.part.couplingFactor(1)
                                    coupleValue(2) = currentpartObject.part.couplingFactor(2)
                                Next
                                ' Two devices give two values and the first coupling factor. Three
                                ' devices give three values and all three factors, with the
                                ' factors joined by separator 31631.
                                Select Case currentpartObject.multipleDevice.deviceNumber
                                    Case 2
                                        currentpartObject.part.fileName = CStr(parameterValue(0)) & componentSweeppart.part.prefixLetter & ResourceStrings.GetString(31634) & CStr(parameterValue(1)) & componentSweeppart.part.prefixLetter & ResourceStrings.GetString(31639) & CStr(coupleValue(0))
                                    Case 3
                                        currentpartObject.part.fileName = CStr(parameterValue(0)) & componentSweeppart.part.prefixLetter & ResourceStrings.GetString(31634) & CStr(parameterValue(1)) & componentSweeppart.part.prefixLetter & ResourceStrings.GetString(31634) & CStr(parameterValue(2)) & componentSweeppart.part.prefixLetter & ResourceStrings.GetString(31639) & CStr(coupleValue(0)) & ResourceStrings.GetString(31631) & CStr(coupleValue(1)) & ResourceStrings.GetString(31631) & CStr(coupleValue(2))
                                End Select

                                ' This list text, unlike the transformer's, has no trailing
                                ' resource string.
                                newPartString = CStr(partObject.part.partTypeNumber) & ResourceStrings.GetString(37502) & currentpartObject.part.fileName

                                partsListBox.Items.Item(partsListBox.SelectedIndex) = newPartString
                                boardComponentsTop.Item(component) = partObject
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(37559), ex)
        End Try
    End Sub

    ''' <summary>
    ''' A left click hands the y position to ColouredCheckListBox.Click and redraws all three views
    ''' so the changed entry shows. A right click lets the user recolour the entry under the
    ''' pointer.
    ''' </summary>
    Private Sub OnCheckListMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckListPictureBox.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim X As Integer = ColouredCheckListBox.Click(e.Y)

                CheckListPictureBox.Refresh()
                PictureBox3.Refresh()
                SmithPictureBox.Refresh()

            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                ' Using disposes both the dialog and the pen when the branch ends.
                Using aDialog As New ColorDialog(), myPen As New Pen(Brushes.Black, 2)
                Dim textElement As New ListItemData()
                checkListPictureBoxFontHeight = Me.Font.GetHeight()
                Dim fontheight As Integer = Me.Font.GetHeight()
                Dim textArrayPosition As Integer = -1

                ' Entry i is hit when y lies strictly between its height and its height plus one
                ' font height. For example, height 40 and font 13 give a hit for y from 41 to 52.
                ' Clicks exactly on a boundary hit nothing.
                For i As Integer = 0 To textArray.Count - 1 'Need to work out which text section the click was in
                    textElement = textArray.Item(i)

                    ' The pen takes each entry's brush in turn, so after an early exit it holds
                    ' the hit entry's colour for the dialog's starting value.
                    myPen.Brush = textElement.brush

                    If e.Y < (textElement.height + fontheight) And e.Y > textElement.height Then
                        textArrayPosition = i
                        Exit For
                    End If
                Next
                aDialog.Color = myPen.Color 'Gets the pens colour as the colour of the selected text sections brush
                ' The dialog is shown only when an entry was hit. Cancelling leaves textArray
                ' unchanged.
                If textArrayPosition >= 0 AndAlso aDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then 'Sets the pens colour to that of the dialog box then replaces textelement in textarray
                    myPen.Color = aDialog.Color
                    ' After Color is set, the pen's brush carries the chosen colour, and that
                    ' brush becomes the entry's brush.
                    textElement.brush = myPen.Brush
                    textArray.Item(textArrayPosition) = textElement

                    CheckListPictureBox.Refresh()
                    SmithPictureBox.Refresh()
                    PictureBox3.Refresh()
                End If
                End Using
            End If
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(37568), ex)
        End Try
    End Sub

    ''' <summary>
    ''' All drawing of the check list is delegated to ColouredCheckListBox.
    ''' </summary>
    Private Sub OnCheckListPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles CheckListPictureBox.Paint
        Try
            ColouredCheckListBox.Draw(e)
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(37577), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the check list picture box, inside the scrolling Panel2, to hold all its entries,
    ''' never smaller than the size it had at start-up.
    ''' </summary>
    Public Sub CheckListPictureBoxExpand(ByVal needed As Size)
        ' Each dimension is handled on its own; for example, needed 120×900 with a minimum of
        ' 200×300 gives 200×900.
        CheckListPictureBox.Size = New Size(Math.Max(needed.Width, checkListPictureBoxMinSize.Width), Math.Max(needed.Height, checkListPictureBoxMinSize.Height))
    End Sub

    ''' <summary>
    ''' For each checked textArray entry, finds the array positions of its two ports in the FDTD or
    ''' normal port table. It then searches the points in order for the first whose frequency is at
    ''' or above the target and interpolates between that point and the one before it. ByRef is not
    ''' needed for the reads done here.
    ''' </summary>
    Public Sub GetSParamertesFromFrequency(ByVal frequency As Single, ByRef parameterData As SParameterDataClass)
        Try
            'This finds the relevant data in the sparameter library
            Dim x, z1, z2 As Integer
            Dim frequency2, mult, ang As Single
            Dim value As ListItemData = New ListItemData()
            Dim foundS1, foundS2 As Boolean

            ' Unchecked entries keep whatever values they last had.
            For index As Integer = 0 To textArray.Count - 1
                value = textArray.Item(index)
                If value.checked = True Then
                    ' Every (i, j) pair is tested. With unique port numbers, exactly one pair
                    ' matches both ports and triggers the interpolation.
                    For i As Integer = 0 To parameterData.noOfSParameters - 1
                        For j As Integer = 0 To parameterData.noOfSParameters - 1
                            foundS1 = False
                            foundS2 = False
                            'need to find the right portNumber
                            If FDTDModeFlag = True Then
                                If value.Port1Number = FDTDPortnumbers(i).portNo Then
                                    z1 = FDTDPortnumbers(i).arrayPosition
                                    foundS1 = True
                                End If
                            Else
                                If value.Port1Number = portNumbers(i).portNo Then
                                    z1 = portNumbers(i).arrayPosition
                                    foundS1 = True
                                End If

                            End If
                            If FDTDModeFlag = True Then
                                If value.Port2Number = FDTDPortnumbers(j).portNo Then

                                    z2 = FDTDPortnumbers(j).arrayPosition
                                    foundS2 = True
                                End If
                            Else
                                If value.Port2Number = portNumbers(j).portNo Then
                                    z2 = portNumbers(j).arrayPosition
                                    foundS2 = True
                                End If
                            End If
                            If foundS1 = True And foundS2 = True Then
                                ' The search starts at 1 so that x - 1 is always the previous
                                ' point. If no point reaches the target, the entry is left
                                ' unchanged.
                                For x = 1 To parameterData.noOfPoints
                                    ' Element (x, 0, 0) of each point holds that point's
                                    ' frequency.
                                    frequency2 = parameterData.sParameters(x - 1, 0, 0).frequency 'the first element is the frequency

                                    If parameterData.sParameters(x, 0, 0).frequency >= frequency Then 'a linear search
                                        If bodeFlag = False Then
                                            ' Gives the fraction of the way across the interval.
                                            ' With points at 1.0 and 2.0 and a target of 1.25,
                                            ' mult is 0.25, so log values of -10 and -14
                                            ' interpolate to -11.
                                            mult = (frequency - frequency2) / (parameterData.sParameters(x, 0, 0).frequency - parameterData.sParameters(x - 1, 0, 0).frequency)
                                        Else 'changes cursor's frequency to logarithmic scale if Bode Plot option is checked on
                                            ' Measures the fraction on a log-frequency axis
                                            ' instead. With points at 1 and 100 and a target of
                                            ' 10, mult is (1 - 0) / (2 - 0) = 0.5.
                                            mult = (Log10(frequency) - Log10(frequency2)) / (Log10(parameterData.sParameters(x, 0, 0).frequency) - Log10(parameterData.sParameters(x - 1, 0, 0).frequency)) 'cursor fine adjust function which gives the percentage accross the interval

                                        End If
                                        ' Magnitude and angle are stored as rounded text with unit
                                        ' suffixes. Real and imaginary parts are stored unrounded
                                        ' as numbers.
                                        value.mag = CStr(PartPlacement.RoundToThousandth((parameterData.sParameters(x, z1, z2).log - parameterData.sParameters(x - 1, z1, z2).log) * mult + parameterData.sParameters(x - 1, z1, z2).log)) & ResourceStrings.GetString(7305)
                                        ang = (parameterData.sParameters(x, z1, z2).ang - parameterData.sParameters(x - 1, z1, z2).ang) * mult + parameterData.sParameters(x - 1, z1, z2).ang 'find the angle at this interval
                                        value.ang = CStr(PartPlacement.RoundToThousandth(ang)) & ResourceStrings.GetString(7310)
                                        value.real = (parameterData.sParameters(x, z1, z2).real - parameterData.sParameters(x - 1, z1, z2).real) * mult + parameterData.sParameters(x - 1, z1, z2).real
                                        value.imaginary = (parameterData.sParameters(x, z1, z2).imaginary - parameterData.sParameters(x - 1, z1, z2).imaginary) * mult + parameterData.sParameters(x - 1, z1, z2).imaginary
                                        ' The updated entry is stored back, and Exit For stops at
                                        ' the first bracketing point.
                                        textArray.Item(index) = value
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    Next
                End If
            Next
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(37586), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the impedance and admittance under the mouse on the Smith chart in two status labels.
    ''' </summary>
    Private Sub OnSmithMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SmithPictureBox.MouseMove
        Dim smithChartRadius As Single
        ' The chart radius is half the smaller side, so the circle fits the box.
        If SmithPictureBox.Width < SmithPictureBox.Height Then
            smithChartRadius = SmithPictureBox.Width / 2
        Else
            smithChartRadius = SmithPictureBox.Height / 2
        End If

        ' MouseToComplex turns the pointer position into a reflection coefficient, which is then
        ' converted to impedance.
        Dim gamma As ComplexNumber = ChartUtilities.MouseToComplex(e, smithChartRadius)
        Dim impedance As ComplexNumber = ComplexGammaToImpedance(gamma)

        ' The same flag formats both strings, so impedance and admittance appear in the same
        ' style.
        Dim impedanceString As String = ComplexToString(impedance, colouredCheckGraphicsMagDataFlag, True)

        SmithPositionDataToolStripStatusLabel.Text = impedanceString

        Dim admitance As ComplexNumber
        admitance.re = 1
        admitance.im = 0

        ' Admittance is 1 / Z; for example, Z = 0.5 + 0j gives Y = 2 + 0j.
        admitance = ComplexDiv(admitance, impedance) 'get the admittance of the selected impedance
        Dim admittanceString As String = ComplexToString(admitance, colouredCheckGraphicsMagDataFlag, True) 'get the admittance string

        AdmittancePositionDataToolStripStatusLabel.Text = admittanceString

    End Sub

End Class
End Namespace
