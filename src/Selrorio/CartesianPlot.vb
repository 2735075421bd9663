Option Compare Text

Imports PartLayout

Namespace Selrorio
''' <summary>
''' Draws the axes, gridlines and S-parameter curves onto a paint event's Graphics. The calibration
''' fields persist between calls: PlotAxis sets them, and curve drawing and the mouse conversions
''' read them.
''' </summary>
Public Class CartesianPlot

    ''' <summary>
    ''' What a plot shows, passed to PlotThePoints as its number of axis digits. Complex
    ''' S-parameters use 3, as the main window's plot does.
    ''' </summary>
    Public Enum Colours
        COMPLEXSPARAMETER = 3
    End Enum

#Region "GRAPHICAL ATTRIBUTES"
    'The graphical attributes are the height, offset etc
    'of the plot measured in pixels.

    'Looking from the top left corner of the plot:
    'The absolute coordinates of the rectangle containing the plot
    'is (XOriginPrint,YOriginPrint).
    'The absolute coordinates of the origin of the x and y
    'axis is given by (XOrigin with YOrigin)


    Public Property cursorOnFlag As Boolean
    Public Property mouseY As Integer
    Public Property mouseX As Integer

    Private cheight As Integer
    Private cWidth As Integer

    Private cXOrigin As Integer = 40
    Private cYOrigin As Integer = 40
    ''' <summary>
    ''' Top margin in pixels, added to the y of every gridline and curve point.
    ''' </summary>
    Public _yHeightOffset As Integer = 10

    Private cXOriginPrint As Integer = 40
    Private cYOriginPrint As Integer = 40
    Private yHeightOffsetPrint As Integer = 50

#Region "CALIBRATION ATTRIBUTES"
    'The Calibration attributes are the maximum
    'and minimum values required to plot the SParameters correctly

    'Attributes needed for calibration
    Private xMaxStoredValue As Single
    Private xMinStoredValue As Single
    Private yMaxStoredValue As Single
    Private yMinStoredValue As Single

    Private yAxisMaxValuePrint As Single                'the number at the top of the y-axis

    Private yAxisMinValuePrint As Single               'the number at the bottom of the y-axis

    Private xAxisMaxValuePrint As Single
    Private xAxisMinValuePrint As Single

    Private widthCalibration As Single                  'the x-axis value per pixel
    Private logWidthCalibration As Single
    Private widthPartition As Single
    Private heightPartition As Single
    Private multiplyHeighCalibrationBy As Single
    Private xMaxPosition As Single
#End Region

#Region "PRINTER ATTRIBUTES"

    Private cHeightPrint As Integer
    Private cWidthPrint As Integer
    Private heightCalibrationPrint As Single
    Private widthCalibrationPrint As Single


#End Region
#End Region

    Public Sub New()

    End Sub

    Public Property Height() As Integer
        Get
            Return cheight
        End Get
        Set(ByVal value As Integer)
            ' Height is floored at 31.
            If value <= 30 Then
                cheight = 31
            Else
                cheight = value
            End If
        End Set
    End Property
    Public Property HeightPrint() As Integer
        Get
            Return cHeightPrint
        End Get
        Set(ByVal value As Integer)
            If value <= 30 Then
                cHeightPrint = 31
            Else
                cHeightPrint = value
            End If
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return cWidth

        End Get
        Set(ByVal value As Integer)
            ' Width is floored at 81. With the default XOrigin of 40, 81 leaves widthPixels = 81 -
            ' 80 = 1, so the gridline step stays above zero.
            If value <= 80 Then
                cWidth = 81
            Else : cWidth = value
            End If
        End Set
    End Property

    Public Property WidthPrint() As Integer
        Get
            Return cWidthPrint
        End Get
        Set(ByVal value As Integer)
            If value <= 80 Then
                cWidthPrint = 81
            Else : cWidthPrint = value
            End If
        End Set
    End Property

    Public Property XOrigin() As Integer
        Get
            Return cXOrigin
        End Get
        Set(ByVal value As Integer)
            cXOrigin = value
        End Set
    End Property

    Public Property XOriginPrint() As Integer
        Get
            Return cXOriginPrint
        End Get
        Set(ByVal value As Integer)
            cXOriginPrint = value
        End Set
    End Property

    Public Property YOrigin() As Integer
        Get
            Return cYOrigin
        End Get
        Set(ByVal value As Integer)
            cYOrigin = value
        End Set
    End Property


    Public Property YOriginPrint() As Integer
        Get
            Return cYOriginPrint
        End Get
        Set(ByVal value As Integer)
            cYOriginPrint = value
        End Set
    End Property


    Public ReadOnly Property xMax As Integer
        Get
            ' The Single position is rounded to Integer on return.
            Return xMaxPosition
        End Get

    End Property

    'This function varies the screen to correctly calibrate the y-axis
    'Y_Axis and x_axis maximum and Minimum values are passed
    'and used to calculate Height, XOrigin and YOrigin attributes
    ' to get a plot which includes the min and max values of 
    'x and Y
    Public Sub PlotThePoints(ByRef e As System.Windows.Forms.PaintEventArgs, ByRef SParameterData As SParameterDataClass, ByVal noOfDigits As Integer)
        Try
            Dim noOfSParameters As Integer

            ' The whole paint runs inside a Try with an empty Catch, so non-numeric text box
            ' entries throw and leave only the cleared background, with no message.
            e.Graphics.Clear(Frmmain.backColour)

            'The points are calibrated
            Frmmain.maxMin.maxYMag = AppAccessors.Forms.MainForm.MaxdBTextBox.Text
            Frmmain.maxMin.minYMag = AppAccessors.Forms.MainForm.MindBTextBox.Text

            If Frmmain.componentSweepFlag = False Then                              ' The normal frequency sweep
                ' A start of 0 becomes 1, unscaled by frequencyRange, so the bode scale never
                ' takes Log10 of zero.
                If CSng(AppAccessors.Forms.MainForm.StartFrequencyTextBox.Text) = 0 Then
                    Frmmain.maxMin.minFrequency = 1
                Else
                    Frmmain.maxMin.minFrequency = CSng(AppAccessors.Forms.MainForm.StartFrequencyTextBox.Text) * Frmmain.frequencyRange
                End If
                Frmmain.maxMin.maxFrequency = CSng(AppAccessors.Forms.MainForm.StopFrequencyTextBox.Text) * Frmmain.frequencyRange
                PlotAxis(e, Frmmain.frequencyRangeString, cursorOnFlag, mouseX, noOfDigits, Frmmain.maxMin, ResourceStrings.GetString(15664))
            Else                                                            ' componentSweepFlag has to be true
                ' In a component sweep the text box values are stored unscaled, and PlotAxis takes
                ' the x limits from startComponentSweep and stopComponentSweep instead.
                If Frmmain.componentSweeppart.part.partType = Frmmain.Microstriplinee Then  ' If we are doing a component on microstripline condition
                    Frmmain.maxMin.minFrequency = AppAccessors.Forms.MainForm.StartFrequencyTextBox.Text
                    Frmmain.maxMin.maxFrequency = AppAccessors.Forms.MainForm.StopFrequencyTextBox.Text
                    PlotAxis(e, ResourceStrings.GetString(15671), cursorOnFlag, mouseX, noOfDigits, Frmmain.maxMin, ResourceStrings.GetString(15664))
                ElseIf Frmmain.componentSweeppart.part.partType = Frmmain.Lumpedd Then
                    Frmmain.maxMin.minFrequency = AppAccessors.Forms.MainForm.StartFrequencyTextBox.Text
                    Frmmain.maxMin.maxFrequency = AppAccessors.Forms.MainForm.StopFrequencyTextBox.Text
                    PlotAxis(e, Frmmain.Lumpedd, cursorOnFlag, mouseX, noOfDigits, Frmmain.maxMin, ResourceStrings.GetString(15664))
                ElseIf Frmmain.componentSweeppart.part.partType = Frmmain.IdealTransformerr Then
                    Frmmain.maxMin.minFrequency = AppAccessors.Forms.MainForm.StartFrequencyTextBox.Text
                    Frmmain.maxMin.maxFrequency = AppAccessors.Forms.MainForm.StopFrequencyTextBox.Text
                    PlotAxis(e, Frmmain.IdealTransformerr, cursorOnFlag, mouseX, noOfDigits, Frmmain.maxMin, ResourceStrings.GetString(15664))
                ElseIf Frmmain.componentSweeppart.part.partType = Frmmain.MutualInductorss Then
                    Frmmain.maxMin.minFrequency = AppAccessors.Forms.MainForm.StartFrequencyTextBox.Text
                    Frmmain.maxMin.maxFrequency = AppAccessors.Forms.MainForm.StopFrequencyTextBox.Text
                    If Frmmain.selectMutualCoil = 0 Then
                        PlotAxis(e, Frmmain.MutualInductorss, cursorOnFlag, mouseX, noOfDigits, Frmmain.maxMin, ResourceStrings.GetString(15664))
                    Else
                        PlotAxis(e, Frmmain.MutualInductorss, cursorOnFlag, mouseX, noOfDigits, Frmmain.maxMin, ResourceStrings.GetString(15664))
                    End If
                End If
            End If

            'noOfSParameters is the number of SParameters for the FDTD or MoM simulation
            If Frmmain.FDTDModeFlag Or Frmmain.fdtdAntennaFlag Then
                noOfSParameters = Frmmain.FDTDSParameterData.noOfSParameters
            Else
                noOfSParameters = SParameterData.noOfSParameters
            End If

            'Variables needed for the plot
            Dim portArrayPosition1, portArrayPosition2 As Integer   'The actual posistion in the array
            'The port number as appeared in the listview
            Dim S1P1 As Frmmain.ListItemData

            Dim port1Active As Boolean
            Dim port2Active As Boolean


            ' While newFlag is True only the axes are drawn.
            If Frmmain.newFlag = False Then
                'Every data file in the list
                For Each S1P1 In Frmmain.textArray
                    'If the perticular S-Parameters is checked go in and plot it.
                    If S1P1.checked Then
                        ' Both loops run 0 To noOfSParameters inclusive, so the port number arrays
                        ' need noOfSParameters + 1 entries.
                        For point1 = 0 To noOfSParameters
                            For point2 = 0 To noOfSParameters

                                ' Both flags are reset on every pass, so a position left over from
                                ' an earlier pass is never used to plot.
                                port1Active = False
                                port2Active = False

                                If Frmmain.FDTDModeFlag Or Frmmain.fdtdAntennaFlag Then
                                    If S1P1.listViewS1 = Frmmain.FDTDPortnumbers(point1).portNo Then
                                        portArrayPosition1 = Frmmain.FDTDPortnumbers(point1).arrayPosition
                                        port1Active = True
                                    End If
                                Else
                                    If S1P1.listViewS1 = Frmmain.portNumbers(point1).portNo Then
                                        portArrayPosition1 = Frmmain.portNumbers(point1).arrayPosition
                                        port1Active = True
                                    End If
                                End If

                                If Frmmain.FDTDModeFlag Or Frmmain.fdtdAntennaFlag Then
                                    If S1P1.listViewS2 = Frmmain.FDTDPortnumbers(point2).portNo Then
                                        portArrayPosition2 = Frmmain.FDTDPortnumbers(point2).arrayPosition
                                        port2Active = True
                                    End If
                                Else
                                    If S1P1.listViewS2 = Frmmain.portNumbers(point2).portNo Then
                                        portArrayPosition2 = Frmmain.portNumbers(point2).arrayPosition
                                        port2Active = True
                                    End If
                                End If

                                ' A pair is plotted once for every matching index pair, so a port
                                ' number listed twice draws its curve more than once.
                                If port1Active And port2Active Then
                                    If (Frmmain.FDTDModeFlag) Or Frmmain.fdtdAntennaFlag Then
                                        PlotTheSParameters(e, Frmmain.FDTDSParameterData, portArrayPosition1, portArrayPosition2, S1P1.brush)
                                    Else
                                        PlotTheSParameters(e, SParameterData, portArrayPosition1, portArrayPosition2, S1P1.brush)
                                    End If
                                End If

                            Next
                        Next
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Magnitudes use sqrt(re² + im²). Example: 3 + 4i gives 5. pointNumber must not exceed either
    ''' upper bound of sParameters.
    ''' </summary>
    Public Function ConvertSParmatersToMag_Ang(ByRef sParameters(,) As ComplexNumbersModule.ComplexNumber, ByVal pointNumber As Integer) As Frmmain.MagnitudeAngle(,)
        Dim i As Integer
        Dim j As Integer
        Dim Sparam(sParameters.GetUpperBound(0), sParameters.GetUpperBound(1)) As Frmmain.MagnitudeAngle

        For i = 0 To pointNumber
            Sparam(i, 0).mag = sParameters(i, 0).re
            Sparam(i, 0).ang = 0

        Next

        For i = 0 To pointNumber

            For j = 1 To sParameters.GetUpperBound(1)
                Sparam(i, j).mag = Math.Sqrt(Math.Pow(sParameters(i, j).re, 2) + Math.Pow(sParameters(i, j).im, 2))
                ' Math.Atan2 returns radians in -pi..pi, taking the quadrant from the signs of re
                ' and im. re = 0 gives ±pi/2, or 0 when im is also 0.
                Sparam(i, j).ang = Math.Atan2(sParameters(i, j).im, sParameters(i, j).re)
            Next
        Next

        Return Sparam

    End Function

    Public Sub PlotAxis(ByRef e As System.Windows.Forms.PaintEventArgs, ByVal frequencyUnit As String, Optional ByRef cursor As Boolean = False, Optional ByVal mouseX As Integer = 0, Optional ByVal noOfDigits As Integer = 0, Optional ByVal maxMin As Frmmain.MaxMinMagAng = Nothing, Optional ByVal verticalLabel As String = "")
        Dim i As Single
        Dim j As Single
        Dim widthPixels As Single
        Dim heightCalibration As Single
        Dim nameOfFrequencyLabel As String

        Dim labelFont As Font = Nothing
        Dim cursorPen As Pen = Nothing
        Dim bluePen As Pen = Nothing
        Dim linePen As Pen = Nothing

        Try
            labelFont = New System.Drawing.Font(ResourceStrings.GetString(11297), 8)
            cursorPen = New Pen(System.Drawing.Color.White, 2)
            bluePen = New Pen(System.Drawing.Color.Black, 2)
            linePen = New Pen(System.Drawing.Color.LightGray, 2)
            '-----------------------------------------------

            Select Case frequencyUnit

                Case ResourceStrings.GetString(11426), ResourceStrings.GetString(11433), ResourceStrings.GetString(11440)
                    xAxisMaxValuePrint = Math.Ceiling(maxMin.maxFrequency)
                    xAxisMinValuePrint = Math.Floor(maxMin.minFrequency)

                Case ResourceStrings.GetString(15671), Frmmain.Lumpedd, Frmmain.IdealTransformerr, Frmmain.MutualInductorss   ' if operating on a lumped component, the array will hold component values rather than frequency
                    xAxisMaxValuePrint = Frmmain.stopComponentSweep
                    xAxisMinValuePrint = Frmmain.startComponentSweep

                Case ResourceStrings.GetString(15686)
                    xAxisMaxValuePrint = maxMin.maxFrequency
                    xAxisMinValuePrint = maxMin.minFrequency
                    yAxisMaxValuePrint = maxMin.maxYMag
                    yAxisMinValuePrint = maxMin.minYMag
            End Select

            '************************************************************************************
            'TO PLOT THE GRAPH OF THE X-AXIS FIRST STARTING FROM THE BOTTOM LEFT-HAND CORNER
            'The Y-axis is calibrated for the X-axis

            'Calculations are performed to find the size of the X-axis
            heightCalibration = (cheight - cYOrigin + _yHeightOffset) - 10
            widthPixels = (cWidth - 2 * cXOrigin)
            xMaxPosition = widthPixels + cXOrigin

            ' CInt rounds the base-10 exponent to the nearest integer, so 40 gives Log10 1.60 and
            ' exponent 2. A zero end keeps exponent 0, so Log10 of zero is never taken.
            Dim maxTopPowerMultiplierForYaxis As Single
            Dim maxBottomPowerMultiplierForYaxis As Single
            If maxMin.minYMag <> 0 Then
                'This is the cooficent which the max an min
                'need to be multiplide by to work out the 
                'Top of the y-axis
                maxTopPowerMultiplierForYaxis = CInt(Math.Log10(Math.Abs(maxMin.minYMag)))
            Else
                maxTopPowerMultiplierForYaxis = 0
            End If

            If maxMin.maxYMag <> 0 Then
                'This is the cooficent which the max an min
                'need to be multiplide by to work out the 
                'Bottom of the y-axis
                maxBottomPowerMultiplierForYaxis = CInt(Math.Log10(Math.Abs(maxMin.maxYMag)))
            Else
                maxBottomPowerMultiplierForYaxis = 0
            End If


            Dim minCoeffecentForY_Axis As Single

            ' The smaller power of ten is kept, because the y labels are rounded in this unit.
            minCoeffecentForY_Axis = Math.Min(maxTopPowerMultiplierForYaxis, maxBottomPowerMultiplierForYaxis)
            minCoeffecentForY_Axis = (10 ^ (minCoeffecentForY_Axis))
            maxBottomPowerMultiplierForYaxis = (10 ^ maxBottomPowerMultiplierForYaxis)
            'Multiplying by the coeffecent to get the
            'Top of the y-axis
            maxMin.maxYMag = maxMin.maxYMag / maxBottomPowerMultiplierForYaxis
            'Multiplying by the coeffecent to get the
            'Bottom of the y-axis
            maxMin.minYMag = maxMin.minYMag / minCoeffecentForY_Axis
            ' Each end is rounded to two decimals in units of its own power of ten. Example: max
            ' 0.5 and min 0.01 give exponents 0 and -2; the min scales to 1, rounds to 1.00 and
            ' scales back to 0.01. With max 0 and min -43.217 both scales are 1 and the min
            ' becomes -43.22.
            yAxisMaxValuePrint = CInt(maxMin.maxYMag * 100) / 100 * maxBottomPowerMultiplierForYaxis                'this rounds yAxisMaxValuePrint to two decimal places
            yAxisMinValuePrint = CInt(maxMin.minYMag * 100) / 100 * minCoeffecentForY_Axis                'this rounds yAxisMinValuePrint to two decimal places
            maxMin.maxYMag = maxMin.maxYMag * minCoeffecentForY_Axis
            maxMin.minYMag = maxMin.minYMag * minCoeffecentForY_Axis

            'The calculations are then performed on the minimium and maximum values
            'to work out the largest value to be shown on the axis and the smallest
            'displayed.
            '
            'After they are caluated the X-axis is drawn
            'in a loop which goes from bottom left to the 
            'top right of the X-axis with the xAxisMaxValuePrint and xAxisMinValuePrint
            'represeing the max and the min number corrisponding to this plot


            If xAxisMaxValuePrint <> 0 Or xAxisMinValuePrint <> 0 Then

                widthPartition = widthPixels / 10
                If Frmmain.FDTDModeFlag Then
                    widthCalibration = xAxisMaxValuePrint - xAxisMinValuePrint
                    widthCalibration = widthCalibration / widthPixels
                    ' Decades per gridline partition. Example: 1e6 to 1e9 over 10 partitions gives
                    ' 0.3, so the label at partition k is min * 10^(0.3k).
                    logWidthCalibration = (Math.Log10(xAxisMaxValuePrint) - Math.Log10(xAxisMinValuePrint)) / (widthPixels / widthPartition)
                ElseIf Frmmain.componentSweepFlag = False Then
                    widthCalibration = xAxisMaxValuePrint - xAxisMinValuePrint
                    widthCalibration = widthCalibration / widthPixels
                    logWidthCalibration = (Math.Log10(xAxisMaxValuePrint) - Math.Log10(xAxisMinValuePrint)) / (widthPixels / widthPartition)
                Else
                    widthCalibration = xAxisMaxValuePrint - xAxisMinValuePrint
                    widthCalibration = widthCalibration / widthPixels
                End If
                ' From here the axis line uses the shared 1-pixel black pen instead of the 2-pixel
                ' pen created above.
                bluePen.Dispose()
                bluePen = System.Drawing.Pens.Black
                ' The + 1 keeps the last gridline despite Single rounding of the step. Example:
                ' 500 pixels gives a step of 50 and lines at 0, 50 … 500, which is 11 lines.
                For i = 0 To (widthPixels + 1) Step widthPartition                         'The width is divided into 10 so there are 10 lines to the x-axis
                    If Not Frmmain.bodeFlag Then
                        ' Rounds to one decimal. Int floors, so halves round upward, and -2.25
                        ' becomes -2.2.
                        j = (Int(((i * widthCalibration) + xAxisMinValuePrint) * 10 + 0.5) / 10)     'This is the number to be printed
                    Else
                        j = (10 ^ (logWidthCalibration * i / widthPartition)) * xAxisMinValuePrint
                        ' With a minimum of 0, Log10 gives -Infinity and the first label computes
                        ' 0 * Infinity, which is NaN; it is shown as 0.
                        If Double.IsNaN(j) Then
                            j = 0
                        End If
                    End If
                    e.Graphics.DrawLine(linePen, i + cXOrigin, _yHeightOffset, i + cXOrigin, heightCalibration + _yHeightOffset)    'Draw the X-axis

                    If Frmmain.FDTDModeFlag Then
                        If Frmmain.FDTDModeDisplay = Frmmain.SPar_Wave.wave Then
                            'Code applies to the FDTD mode
                            e.Graphics.DrawString(Str(Int(j * 100.0 + 0.5) / 100), labelFont, System.Drawing.Brushes.Black, i + 30, heightCalibration + _yHeightOffset)

                        Else

                            If Frmmain.bodeFlag = False Then
                                'Puts the graphs lables in GHz MHz etc.
                                j = j / Frmmain.frequencyRange
                                ' Divides by the same frequencyRange factor that PlotThePoints
                                ' applied to the text box values, so labels read in the unit the
                                ' user typed.
                                e.Graphics.DrawString(j.ToString(ResourceStrings.GetString(15705)), labelFont, System.Drawing.Brushes.Black, i + 30, heightCalibration + _yHeightOffset)
                            Else
                                nameOfFrequencyLabel = DrawXAxisNumbers(j, noOfDigits)
                                e.Graphics.DrawString(nameOfFrequencyLabel, labelFont, System.Drawing.Brushes.Black, i + 30, heightCalibration + _yHeightOffset)
                            End If
                        End If
                    Else
                        If Frmmain.componentSweepFlag = False Then
                            If Frmmain.bodeFlag = False Then
                                'Puts the graphs lables in GHz MHz etc.
                                j = j / Frmmain.frequencyRange
                                e.Graphics.DrawString(j.ToString(ResourceStrings.GetString(15705)), labelFont, System.Drawing.Brushes.Black, i + 30, heightCalibration + _yHeightOffset)
                            Else

                                nameOfFrequencyLabel = DrawXAxisNumbers(j, noOfDigits)
                                e.Graphics.DrawString(nameOfFrequencyLabel, labelFont, System.Drawing.Brushes.Black, i + 30, heightCalibration + _yHeightOffset)

                            End If
                        Else
                            ' Component sweep values are rounded to two decimals.
                            e.Graphics.DrawString(Str(Int(j * 100 + 0.5) / 100), labelFont, System.Drawing.Brushes.Black, i + 30, heightCalibration + _yHeightOffset)
                        End If
                    End If

                Next

                e.Graphics.DrawLine(bluePen, cXOrigin, _yHeightOffset, cXOrigin, heightCalibration + _yHeightOffset)
                If Not Frmmain.bodeFlag Then
                    ' Only the linear axis gets a unit title, because bode labels carry their own
                    ' unit suffix from DrawXAxisNumbers.
                    e.Graphics.DrawString(frequencyUnit, labelFont, System.Drawing.Brushes.Black, widthPixels / 2 + cXOrigin, heightCalibration + 10 + _yHeightOffset)
                End If
            Else
                'Just draws a line as the max an min are the same
                'ie: equal to zero.
                For i = 0 To (widthPixels + 10) Step widthPixels / 10
                    ' The step of widthPixels / 10 up to widthPixels + 10 gives the same 11
                    ' gridlines, only without labels.
                    e.Graphics.DrawLine(linePen, i + cXOrigin, _yHeightOffset, i + cXOrigin, heightCalibration + _yHeightOffset)
                Next
                e.Graphics.DrawLine(bluePen, cXOrigin, _yHeightOffset, cXOrigin, heightCalibration + _yHeightOffset)
                If frequencyUnit = ResourceStrings.GetString(15671) Then
                    e.Graphics.DrawString(frequencyUnit, labelFont, System.Drawing.Brushes.Black, widthPixels / 2 + cXOrigin, heightCalibration + 10 + _yHeightOffset)

                ElseIf frequencyUnit = Frmmain.Lumpedd Then
                    e.Graphics.DrawString(Frmmain.componentSweeppart.part.prefixLetter & Frmmain.componentSweeppart.part.RCL, labelFont, System.Drawing.Brushes.Black, widthPixels / 2 + cXOrigin, heightCalibration + 10 + _yHeightOffset)
                End If
            End If

            'Draws the Y-axis
            'This is done once the X-axis calibration has been obtained 

            '*************************************************************************************
            If yAxisMaxValuePrint <> 0 Or yAxisMinValuePrint <> 0 Then
                ' Value per pixel vertically. When the two ends are equal this is 0, and the curve
                ' y values then divide by zero.
                multiplyHeighCalibrationBy = (yAxisMaxValuePrint - yAxisMinValuePrint) / heightCalibration
                For i = 0 To heightCalibration Step heightCalibration / 10                          'The height is divided into 10 so there are 10 lines to the y-axis
                    ' Rounds the label to two decimals of minCoeffecentForY_Axis. Example: with a
                    ' coefficient of 0.01, 0.01234 becomes 1.234, then 123.4 + 0.5, which Int
                    ' makes 123, giving 0.0123.
                    j = (Int(((i * multiplyHeighCalibrationBy) + yAxisMinValuePrint) * 100 / minCoeffecentForY_Axis + 0.5) / 100) * minCoeffecentForY_Axis                     'This is the number to be printed
                    e.Graphics.DrawLine(linePen, cXOrigin, heightCalibration - i + _yHeightOffset, widthPixels + cXOrigin, heightCalibration - i + _yHeightOffset)
                    ' Unlike the gridline, this label omits _yHeightOffset, so its top edge sits
                    ' that many pixels above its line.
                    e.Graphics.DrawString(Str(j), labelFont, System.Drawing.Brushes.Black, cXOrigin - 30, heightCalibration - i)
                Next
                e.Graphics.DrawLine(bluePen, cXOrigin, heightCalibration + _yHeightOffset, widthPixels + cXOrigin, heightCalibration + _yHeightOffset)

                'The Y-axis title
                For i = 1 To Len(verticalLabel)
                    ' The vertical title is drawn one character per row, 10 pixels apart, starting
                    ' just below mid-height.
                    e.Graphics.DrawString(Mid(verticalLabel, i, 1), labelFont, System.Drawing.Brushes.Black, 0, heightCalibration / 2 + 10 * i)
                Next
            Else
                'Just draws lines as the max and min
                'are equal to zero.
                For i = 0 To (heightCalibration + 10) Step heightCalibration / 10
                    e.Graphics.DrawLine(linePen, cXOrigin, heightCalibration - i + _yHeightOffset, widthPixels + cXOrigin, heightCalibration - i + _yHeightOffset)
                Next
                e.Graphics.DrawLine(bluePen, cXOrigin, heightCalibration + _yHeightOffset, widthPixels + cXOrigin, heightCalibration + _yHeightOffset)

                'The Y-axis title
                For i = 1 To Len(verticalLabel)
                    e.Graphics.DrawString(Mid(verticalLabel, i, 1), labelFont, System.Drawing.Brushes.Black, 0, heightCalibration / 2 + 10 * i)
                Next
            End If
            '*************************************************************************************
            'To plot the mouse cursor
            '
            If cursor Then
                ' mouseX is a raw pixel position and is drawn as given, without clamping to the
                ' plot area.
                e.Graphics.DrawLine(cursorPen, mouseX, _yHeightOffset, mouseX, heightCalibration + _yHeightOffset)
            End If

        Catch ex As Exception
        Finally
            If labelFont IsNot Nothing Then labelFont.Dispose()
            If cursorPen IsNot Nothing Then cursorPen.Dispose()
            If linePen IsNot Nothing Then linePen.Dispose()
            If bluePen IsNot Nothing AndAlso bluePen IsNot System.Drawing.Pens.Black Then bluePen.Dispose()
        End Try
    End Sub       'End of drawing lines for the Y-axis

    ''' <summary>
    ''' Scales by 1e9, 1e6 or 1e3 and appends the matching unit resource string. Example: 2.5e9
    ''' becomes 2.5 followed by resource 11426. Values below 1000, including negatives, are shown
    ''' unscaled. Any noOfDigits other than 2 uses format 15705.
    ''' </summary>
    Public Function DrawXAxisNumbers(ByVal f As Single, ByVal noOfDigits As Integer) As String
        Dim f1 As Single
        Dim tempString As String
        Dim nameSubNumberFormat As String

        Select Case noOfDigits
            Case 1

                nameSubNumberFormat = ResourceStrings.GetString(15705)
            Case 2
                nameSubNumberFormat = ResourceStrings.GetString(15710)
            Case Else
                nameSubNumberFormat = ResourceStrings.GetString(15705)
        End Select

        f1 = f

        If f1 >= 1000000000.0 Then
            f1 = f1 / 1000000000.0
            tempString = (f1.ToString(nameSubNumberFormat) & ResourceStrings.GetString(11426))
        ElseIf f1 >= 1000000.0 Then
            f1 = f1 / 1000000.0
            tempString = (f1.ToString(nameSubNumberFormat) & ResourceStrings.GetString(11433))
        ElseIf f1 >= 1000.0 Then
            f1 = f1 / 1000.0
            tempString = (f1.ToString(nameSubNumberFormat) & ResourceStrings.GetString(11440))
        Else
            tempString = (f1.ToString(nameSubNumberFormat))
        End If

        Return tempString

    End Function

    ''' <summary>
    ''' Draws one S-parameter pair as connected line segments, one per point. It reads
    ''' widthCalibration, multiplyHeighCalibrationBy and the axis limits left by the last PlotAxis
    ''' call, so PlotAxis must run first on the same size and data. Rows 0 To noOfPoints are read,
    ''' so sParameters needs noOfPoints + 1 rows.
    ''' </summary>
    Public Sub PlotTheSParameters(ByRef e As System.Windows.Forms.PaintEventArgs, ByRef SParametersData As SParameterDataClass, ByVal whichPoint1 As Integer, ByVal whichPoint2 As Integer, ByVal b As Brush)
        Dim x1 As Single
        Dim y1 As Single
        Dim x_Graph1 As Single
        Dim y_Graph1 As Single
        Dim blueLine As Pen = Nothing

        Try
            Dim heightCalibration As Single
            Dim logWidthPerPoint As Single
            Dim widthPerPoint As Single
            Dim firstTime As Boolean = True

            'This function takes in the S-Parameter data object 
            Dim i As Integer
            blueLine = New Pen(System.Drawing.Brushes.Black, 2)
            blueLine.Brush = b
            heightCalibration = (cheight - cYOrigin + _yHeightOffset) - 10
            ' With the scale below, one decade spans (widthPixels / noOfPoints) / (decades /
            ' noOfPoints) = widthPixels / decades pixels. Example: 500 pixels from 1e6 to 1e9
            ' gives about 166.7 pixels per decade, so 1e7 lands 166.7 pixels right of the origin.
            logWidthPerPoint = (Math.Log10(xAxisMaxValuePrint) - Math.Log10(xAxisMinValuePrint)) / SParametersData.noOfPoints
            widthPerPoint = (cWidth - 2 * cXOrigin) / SParametersData.noOfPoints
            'this draws the actual graph
            For i = 0 To SParametersData.noOfPoints
                If firstTime Then
                    If Frmmain.bodeFlag = False Then
                        x_Graph1 = ((SParametersData.sParameters(i, 0, 0).frequency - xAxisMinValuePrint) / widthCalibration) + cXOrigin
                    Else
                        ' Log10 of zero is undefined, so a zero frequency is pinned to the left
                        ' edge.
                        If SParametersData.sParameters(i, 0, 0).frequency = 0 Then
                            x_Graph1 = cXOrigin
                        Else
                            x_Graph1 = (Math.Log10(SParametersData.sParameters(i, 0, 0).frequency / xAxisMinValuePrint) * widthPerPoint / logWidthPerPoint) + cXOrigin
                        End If
                    End If
                    If Frmmain.logPlotFlag = True Then
                        ' Screen y grows downward, so the value is subtracted from
                        ' heightCalibration to put larger values higher.
                        y_Graph1 = heightCalibration - ((SParametersData.sParameters(i, whichPoint1, whichPoint2).log - yAxisMinValuePrint) / multiplyHeighCalibrationBy) + _yHeightOffset
                    Else
                        y_Graph1 = heightCalibration - (((SParametersData.sParameters(i, whichPoint1, whichPoint2).mag) - yAxisMinValuePrint) / multiplyHeighCalibrationBy) + _yHeightOffset
                    End If
                    firstTime = False
                Else
                    If Frmmain.bodeFlag = False Then
                        x1 = ((SParametersData.sParameters(i, 0, 0).frequency - xAxisMinValuePrint) / widthCalibration) + cXOrigin
                    Else
                        If SParametersData.sParameters(i, 0, 0).frequency = 0 Then
                            x1 = cXOrigin
                        Else
                            x1 = (Math.Log10(SParametersData.sParameters(i, 0, 0).frequency / xAxisMinValuePrint) * widthPerPoint / logWidthPerPoint) + cXOrigin
                        End If
                    End If

                    If Frmmain.logPlotFlag = True Then
                        y1 = heightCalibration - ((SParametersData.sParameters(i, whichPoint1, whichPoint2).log - yAxisMinValuePrint) / multiplyHeighCalibrationBy) + _yHeightOffset
                    Else
                        y1 = heightCalibration - (((SParametersData.sParameters(i, whichPoint1, whichPoint2).mag) - yAxisMinValuePrint) / multiplyHeighCalibrationBy) + _yHeightOffset
                    End If
                    ' Each segment joins the previous point to this one, so the first point only
                    ' sets the start position.
                    e.Graphics.DrawLine(blueLine, x_Graph1, y_Graph1, x1, y1)
                    x_Graph1 = x1
                    y_Graph1 = y1
                End If

            Next
        Catch ex As Exception
        Finally
            If blueLine IsNot Nothing Then blueLine.Dispose()
        End Try
    End Sub

    'The following function returns the frequency FROM the x Mouse position
    'depending on whether it is a bode or not.
    'In addition the function also returns the mouse position 
    'from the frequency
    Public ReadOnly Property FrequencyFromMouse(ByVal mousePos As Integer) As Single
        Get
            ' The inverse of the x mapping. Linear example: origin 40, 2 units per pixel and a
            ' minimum of 0 map mouse 90 to 100. Bode example: partition 50, 0.3 decades per
            ' partition and a minimum of 1e6 map mouse 90 to about 1.995e6.
            If Frmmain.bodeFlag = False Then
                Return ((mousePos - cXOrigin) * widthCalibration) + xAxisMinValuePrint
            Else
                Return (10 ^ ((mousePos - cXOrigin) / widthPartition * logWidthCalibration)) * xAxisMinValuePrint
            End If
        End Get
    End Property

    Public ReadOnly Property MouseFromFrequency(ByVal frequency As Single) As Integer
        Get
            ' The inverse of FrequencyFromMouse for the scale bodeFlag selects. Assigning the Single
            ' result to Integer rounds to the nearest whole number, with halves going to even.
            If Frmmain.bodeFlag = False Then
                Return ((frequency - xAxisMinValuePrint) / widthCalibration) + cXOrigin
            Else
                Return (Math.Log10(frequency / xAxisMinValuePrint) / logWidthCalibration * widthPartition) + cXOrigin
            End If
        End Get
    End Property

End Class



End Namespace
