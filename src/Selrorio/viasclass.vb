Namespace Selrorio
<Serializable()> _
Public Class ViasClass : Implements ICloneable

#Region "Property Fields"
    ''' <summary>
    ''' _w and _l hold the pad width and length in metres; Synthesize sets _w from the target
    ''' impedance and, when a thickness is given, copies it into _l so the pad comes out square.
    ''' </summary>
    Private _w As Single
    Private _l As Single
    Private _Inductance As Single
    ''' <summary>
    ''' _R keeps its last value whenever CalculateSParameters runs with _p at zero, so a resistance
    ''' set through the Resistance property survives that call.
    ''' </summary>
    Private _R As Single
    Private _Ereff As Single
    Private _orientationVertical As Boolean
    Private _Zo As Single
    Private _Zl As Single
    ''' <summary>
    ''' _t is the copper thickness, used as the barrel wall thickness in the resistance formula and
    ''' as the strip thickness correction in Synthesize.
    ''' </summary>
    Private _t As Single
    Private _p As Single
    Private _Er As Single
    ''' <summary>
    ''' _diameter is the drilled hole; CalculateSParameters halves it to get the barrel radius, so a
    ''' zero diameter divides by zero inside the logarithm and yields a non-finite inductance rather
    ''' than an exception.
    ''' </summary>
    Private _diameter As Single
    ''' <summary>
    ''' _d serves two roles: the substrate height in Synthesize and the barrel length in the
    ''' inductance and wall-resistance formulas.
    ''' </summary>
    Private _d As Single
    Private _frequency As Single
    ''' <summary>
    ''' _error and _err are cleared and filled only by Synthesize and are exposed read-only through
    ''' errorString and errorFlag.
    ''' </summary>
    Private _error As String
    Private _err As Boolean
    ''' <summary>
    ''' The six-slot arrays here and below are reached through properties that subtract one from the
    ''' index, so valid indices run 1 to 6 and anything else throws IndexOutOfRangeException.
    ''' </summary>
    Private _Scattering(5, 5) As ComplexNumbersModule.ComplexNumber 'the scattering matrix of the microstrip line
    Private _nodes(5) As Integer
    Private _x As Single
    Private _y As Single
    Private _bottomPos As Single
    Private _rightPos As Single
    Private _partNumber As Integer
    Private _type As String
    Private _partTypeNumber As Integer
    Private _Snode(5) As Integer
    Private _matrixNode(5) As Integer
    Private _apperture As Integer
    Private _copperPourViasFlag As Boolean
    ''' <summary>
    ''' Each instance builds its own 8-point label font from partObjectClass.partFontName; Clone
    ''' gives the copy a separate Font so the two can be disposed independently.
    ''' </summary>
    Private _picboxFont As Font = New Font(partObjectClass.partFontName, 8)
#End Region
    Property apperture() As Integer
        Get
            Return _apperture
        End Get
        Set(ByVal Value As Integer)
            _apperture = Value
        End Set
    End Property

    Property copperPourViasFlag() As Boolean
        Get
            Return _copperPourViasFlag
        End Get
        Set(value As Boolean)
            _copperPourViasFlag = value
        End Set
    End Property
    'resistivity of the via metal
    Property Resistivity() As Single
        Get
            Return _p
        End Get
        Set(ByVal Value As Single)
            _p = Value
        End Set
    End Property
    Property orientationVertical() As Boolean
        Get
            Return _orientationVertical
        End Get
        Set(ByVal Value As Boolean)
            _orientationVertical = Value
        End Set
    End Property

    Property Ereff() As Single
        Get
            Return _Ereff
        End Get
        Set(ByVal Value As Single)
            _Ereff = Value
        End Set
    End Property
    'relative permittivity
    Property RelativePermittivity() As Single
        Get
            Return _Er
        End Get
        Set(ByVal Value As Single)
            _Er = Value
        End Set
    End Property
    'width of the microstripline
    Property width() As Single
        Get
            Return _w
        End Get
        Set(ByVal Value As Single)
            _w = Value
        End Set
    End Property
    'line length of the microstriplien
    Property length() As Single
        Get
            Return _l
        End Get
        Set(ByVal Value As Single)
            _l = Value
        End Set
    End Property
    'the nodes of the microstripline
    Default Property matrixNodes(ByVal n As Integer) As Integer
        Get
            ' Index n is 1-based: matrixNodes(1) reads slot 0, and n of 0 or above 6 throws. As
            ' the Default property, via(n) means via.matrixNodes(n).
            Return _matrixNode(n - 1)
        End Get
        Set(ByVal Value As Integer)
            _matrixNode(n - 1) = Value
        End Set
    End Property
    Property Snode(ByVal n As Integer) As Integer
        Get
            Return _Snode(n - 1)
        End Get
        Set(ByVal Value As Integer)
            _Snode(n - 1) = Value
        End Set
    End Property
    'vias only have immediate two nodes although no of matrix nodes can be larger
    ReadOnly Property noOfNodes() As Integer
        Get
            ' The node arrays still hold six entries each; this count describes only the first
            ' two.
            Return 2
        End Get
    End Property
    Property nodes(ByVal n As Integer) As Integer
        Get
            Return _nodes(n - 1)
        End Get
        Set(ByVal Value As Integer)
            _nodes(n - 1) = Value
        End Set
    End Property
    Property rightPos() As Single
        Get
            Return _rightPos
        End Get
        Set(ByVal Value As Single)
            _rightPos = Value
        End Set
    End Property

    Property bottomPos() As Single
        Get
            Return _bottomPos
        End Get
        Set(ByVal Value As Single)
            _bottomPos = Value
        End Set
    End Property
    Property partTypeNumber() As Integer
        Get
            Return _partTypeNumber
        End Get
        Set(ByVal Value As Integer)
            _partTypeNumber = Value
        End Set
    End Property
    ReadOnly Property type() As String
        Get
            ' Not stored per instance: every via reports whatever string Frmmain.Viass holds at
            ' the moment of the call.
            Return Frmmain.Viass
        End Get
    End Property

    Property partNumber() As Integer
        Get
            Return _partNumber
        End Get
        Set(ByVal Value As Integer)
            _partNumber = Value
        End Set
    End Property
    'in metres
    Property yPos(ByVal y As Single) As Single
        Get
            ' The y argument is ignored; the getter returns and the setter overwrites the single
            ' stored coordinate whatever index is passed.
            Return _y
        End Get
        Set(ByVal Value As Single)
            _y = Value
        End Set
    End Property
    'in metres
    Property xPos(ByVal x As Single) As Single
        Get
            ' As with yPos, the x argument plays no part.
            Return _x
        End Get
        Set(ByVal Value As Single)
            _x = Value
        End Set
    End Property

    'property scattering vector for the coupled microstripline
    Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumbersModule.ComplexNumber
        Get
            ' a and b are 1-based row and column; CalculateSParameters fills only rows and columns
            ' 1 and 2.
            Return _Scattering(a - 1, b - 1)
        End Get
        Set(ByVal Value As ComplexNumbersModule.ComplexNumber)
            _Scattering(a - 1, b - 1) = Value
        End Set
    End Property
    Property diameter() As Single
        Get
            Return _diameter
        End Get
        Set(ByVal Value As Single)
            _diameter = Value
        End Set
    End Property
    Property Thickness() As Single
        Get
            Return _t
        End Get
        Set(ByVal Value As Single)
            _t = Value
        End Set
    End Property
    ReadOnly Property errorFlag() As Boolean
        Get
            Return _err
        End Get
    End Property
    ReadOnly Property errorString() As String
        Get
            Return _error
        End Get
    End Property
    'frequency that the s-parameters will be calculated from
    Property frequency() As Single
        Get
            ' Stored only through this property; CalculateSParameters takes its own frequency
            ' argument and neither reads nor updates this field.
            Return _frequency
        End Get
        Set(ByVal Value As Single)
            _frequency = Value
        End Set
    End Property
    Property SubstrateHeight() As Single
        Get
            Return _d
        End Get
        Set(ByVal Value As Single)
            _d = Value
        End Set
    End Property
    Property LoadImpedance() As Single
        Get
            ' Synthesize uses this value, not CharacteristicImpedance, as the target impedance
            ' when sizing the pad width.
            Return _Zl
        End Get
        Set(ByVal Value As Single)
            _Zl = Value
        End Set
    End Property
    Property CharacteristicImpedance() As Single
        Get
            Return _Zo
        End Get
        Set(ByVal Value As Single)
            _Zo = Value
        End Set
    End Property

    'resistance
    Property Resistance() As Single
        Get
            Return _R
        End Get
        Set(ByVal Value As Single)
            _R = Value
        End Set
    End Property
    'Inductance
    Property Inductance() As Single
        Get
            Return _Inductance
        End Get
        Set(ByVal Value As Single)
            _Inductance = Value
        End Set
    End Property

#Region "S-Parameters"
    ''y the time the s-parameters are calculated, all the properties have been calculated
    Public Sub CalculateSParameters(ByVal frequency As Single)
        ' Inductance comes from the barrel geometry, resistance from resistivity and wall
        ' thickness, and then the port reflections are set; the reactance term 2*pi*f*L takes the
        ' frequency argument in hertz.
        Try

            Dim a As Single 'radius
            a = _diameter / 2
            ' roughen it till we get to the other end. Based on BVI lite guide cap. F
            Inductance = 0.0000002F * (_d * Math.Log((_d + Math.Sqrt(a ^ 2 + _d ^ 2)) / a) + 1.5 * (a - Math.Sqrt(a ^ 2 + _d ^ 2)))
            Dim b As Single
            Dim e As Single
            ' With zero resistivity the whole resistance block is skipped and _R keeps its
            ' previous value.
            If _p <> 0 Then
                'SMT lines can always have a via but if T has not been set, assume T>>skin depth so no skin effects considered. just DC resistance
                'Even for very thin traces at 10meters (30MHz) skin depth is 20 microns!
                'Stuff inserted here can calculate skin effects if t< ~4Xskin depth
                If Thickness = 0 Then Thickness = 0.000035 '35 microns of copper
                ' b is a frequency scale that shrinks with the square of the wall thickness; at a
                ' frequency equal to b the resistance below is sqrt(2) times its DC value.
                b = _p / (3.947841586305477E-06 * Thickness ^ 2)
                'resistance of the via wall
                e = _p * _d / (Math.PI * (a ^ 2 - (a - Thickness) ^ 2))
                ' The DC value grows by the square root of 1 + f/b, so well above b the resistance
                ' rises roughly with sqrt(f).
                _R = e * Math.Sqrt(1 + frequency / b)
            End If
            Dim Zl As ComplexNumbersModule.ComplexNumber
            Zl.re = _R
            Zl.im = 2 * Math.PI * frequency * Inductance
            Dim Zo As ComplexNumbersModule.ComplexNumber
            Zo.re = 2 * _Zo
            Zo.im = 0
            'all odd nodes connect to ground via do not pass on!
            _Scattering(0, 0).im = 0
            ' Only the top-left 2 by 2 block is written: each port reflects with magnitude one and
            ' phase zero, and the zero off-diagonal terms mean nothing passes between node 1 and
            ' node 2.
            _Scattering(0, 0).re = 1
            _Scattering(1, 1) = _Scattering(0, 0)
            _Scattering(1, 0).re = 0
            _Scattering(1, 0).im = 0
            _Scattering(0, 1) = _Scattering(1, 0)
        Catch ex As Exception
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Writes the via into the FDTD grid in one of two passes chosen by placePartsFlag: when false,
    ''' the clearance around the pad is stripped from the layer; when true, the pad metal and its
    ''' hole are added. Sizes in metres are multiplied by 1000 and positions divided by 10 before
    ''' ConvertRectangleFToRectangle.
    ''' </summary>
    Public Sub DrawViaFDTD(ByRef part As partObjectClass, ByRef fdtd As FDTDClass, ByRef metalLayer As Integer, ByVal metalLayerBottom As Integer, ByRef conductivity As Single, ByRef CFS_PML_Depth As Integer, ByRef partsGrid(,,) As Integer, ByRef placePartsFlag As Boolean, ByVal layerNumber As Integer)
        Dim partBrush As New SolidBrush(Color.Black)
        Dim partRect, partInnerCopperRect, partInnerHoleRect As RectangleF
        'different model for vertical vias
        If part.part.orientationVertical = True Then
            partRect.Height = part.part.length * 1000
            partRect.Width = part.part.width * 1000
            ' The position marks the bottom-right corner of the pad: X is position/10 minus the
            ' width.
            partRect.X = (part.part.positionX / 10) - partRect.Width
            partRect.Y = (part.part.positionY / 10) - partRect.Height
            partInnerHoleRect.Width = part.vias.diameter * 1000
            partInnerHoleRect.Height = partInnerHoleRect.Width
            ' This equals partRect.X + (rectWidth - holeWidth)/2, which centres the hole in the
            ' pad; a 2 wide pad at X = 10 with a 0.8 hole puts the hole at X = 10.6.
            partInnerHoleRect.X = (part.part.positionX / 10) - ((partInnerHoleRect.Width + partRect.Width) / 2)
            partInnerHoleRect.Y = (part.part.positionY / 10) - ((partInnerHoleRect.Height + partRect.Height) / 2)
            ' These first clearance values are provisional; the lines below replace Y, Height, X
            ' and Width.
            partInnerCopperRect.Height = partRect.Height + (2 * Frmmain.copperPourGap)
            partInnerCopperRect.Width = partRect.Width + (2 * Frmmain.copperPourGap)
            partInnerCopperRect.X = (part.part.positionX / 10) - partInnerCopperRect.Width + Frmmain.copperPourGap
            partInnerCopperRect.Y = (part.part.positionY / 10) - partInnerCopperRect.Height + Frmmain.copperPourGap
            ' When node 1 is connected and flagged for copper pour, the clearance starts flush
            ' with the pad edge so the pour can meet it there; otherwise one gap is left. For a
            ' pad at Y = 5 with a gap of 0.5 this gives Y = 5 or 4.5.
            If part.part.node1 <> 0 And part.part.copperPourNode1Flag = True Then
                partInnerCopperRect.Y = partRect.Y
            Else
                partInnerCopperRect.Y = partRect.Y - Frmmain.copperPourGap
            End If
            If part.part.node2 <> 0 And part.part.copperPourNode2Flag = True Then
                partInnerCopperRect.Height = partRect.Height + Frmmain.copperPourGap
            Else
                partInnerCopperRect.Height = partRect.Height + Frmmain.copperPourGap
            End If


            ' Across the via the clearance always extends one gap on each side: a 2 wide pad at X
            ' = 10 with a gap of 0.5 gives X = 9.5 and width 3.
            partInnerCopperRect.X = partRect.X - Frmmain.copperPourGap
            partInnerCopperRect.Width = partRect.Width + (2 * Frmmain.copperPourGap)

        Else
            partRect.Height = part.part.width * 1000
            partRect.Width = part.part.length * 1000
            partRect.X = (part.part.positionX / 10) - partRect.Width
            partRect.Y = (part.part.positionY / 10) - partRect.Height
            partInnerHoleRect.Width = part.vias.diameter * 1000
            partInnerHoleRect.Height = partInnerHoleRect.Width
            partInnerHoleRect.X = (part.part.positionX / 10) - ((partInnerHoleRect.Width + partRect.Width) / 2)
            partInnerHoleRect.Y = (part.part.positionY / 10) - ((partInnerHoleRect.Height + partRect.Height) / 2)
            partInnerCopperRect.Width = partRect.Width + (2 * Frmmain.copperPourGap)
            partInnerCopperRect.Height = partRect.Height + (2 * Frmmain.copperPourGap)
            partInnerCopperRect.X = (part.part.positionX / 10) - partInnerCopperRect.Width + Frmmain.copperPourGap
            partInnerCopperRect.Y = (part.part.positionY / 10) - partInnerCopperRect.Height + Frmmain.copperPourGap
            ' Mirrors the vertical case along X: node 1's end is flush with the pad when it joins
            ' the pour, and otherwise it is set back by one gap.
            If part.part.node1 <> 0 And part.part.copperPourNode1Flag = True Then
                partInnerCopperRect.X = partRect.X
            Else
                partInnerCopperRect.X = partRect.X - Frmmain.copperPourGap
            End If
            If part.part.node2 <> 0 And part.part.copperPourNode2Flag = True Then
                partInnerCopperRect.Width = partRect.Width + Frmmain.copperPourGap
            Else
                partInnerCopperRect.Width = partRect.Width + Frmmain.copperPourGap
            End If

            ' Across the short axis the clearance again extends one gap on each side.
            partInnerCopperRect.Y = partRect.Y - Frmmain.copperPourGap
            partInnerCopperRect.Height = partRect.Height + (2 * Frmmain.copperPourGap)
        End If
        If placePartsFlag = False Then
            partInnerCopperRect = fdtd.ConvertRectangleFToRectangle(partInnerCopperRect)
            ' Layer 1 checks the top pour flag and every other layer checks the bottom one; when
            ' the flag is set no metal is removed, so the pour stays over the via.
            If layerNumber = 1 Then
                If part.part.topCopperPourFlag = False Then
                    fdtd.AddMicrostripline(partInnerCopperRect, 0, Frmmain.ElementType.removeMetal, metalLayer, layerNumber)
                End If

            Else
                If part.part.bottomCopperPourFlag = False Then
                    fdtd.AddMicrostripline(partInnerCopperRect, 0, Frmmain.ElementType.removeMetal, metalLayer, layerNumber)
                End If
            End If
        Else

            ' Only the pad rectangle goes through ConvertRectangleFToRectangle; the hole rectangle
            ' is passed on in its floating coordinates, and the hole call uses the layers held by
            ' Frmmain.fdtd rather than the metalLayer arguments.
            partRect = fdtd.ConvertRectangleFToRectangle(partRect)
            fdtd.AddMicrostripline(partRect, conductivity, Frmmain.ElementType.metal, metalLayer, layerNumber)
            PartLayout.FootprintTools.AddCurvedTrace(partInnerHoleRect, conductivity, fdtd, Frmmain.fdtd.metalLayer, Frmmain.fdtd.metalLayerBottom, 0, layerNumber)
        End If
        partBrush.Dispose()

    End Sub
    Sub DebugShowVia()

        For y As Integer = 315 To 330
            For x As Integer = 150 To 163
            Next x
        Next y
    End Sub

    'draws a via to picturebox. 'partNo' is the partnumber
    Function DrawVia(ByRef e As System.Windows.Forms.PaintEventArgs, ByRef part As partObjectClass, ByVal partColour As Pen, ByVal x1Colour As Pen, ByVal x2Colour As Pen, ByVal fillflag As Boolean, ByVal drawflag As Boolean, ByRef copperPourFlag As Boolean) As Frmmain.dPoints

        Dim partBrush As New SolidBrush(partColour.Color)
        Dim partRect, partInnerHoleRect As RectangleF
        Dim Point1, Point2 As PointF
        Dim partText As String
        Dim nodesPosition As Frmmain.dPoints 'difference in position of nodes from their real value due to grid
        Dim partScale As Single
        Dim partPoint, endPoint As PointF
        Dim partPoints(3) As PointF 'drawvia only draws 4 points.
        partScale = Frmmain.partScale / 10
        Frmmain.partPosition.GetViasPosition(part)
        partPoint = Frmmain.partPosition.posPoint
        partPoints = Frmmain.partPosition.points
        partInnerHoleRect = Frmmain.partPosition.holeRect
        partRect = Frmmain.partPosition.copperPourRect
        partRect = Frmmain.partPosition.partRect
        Point1 = Frmmain.partPosition.point1
        Point2 = Frmmain.partPosition.point2
        'draws the transmission line
        Dim Rect As Rectangle
        ' With drawflag false nothing is painted here, but the node crosses below are still drawn
        ' and the node positions are updated.
        If drawflag = True Then
            If fillflag = True Then
                'copper pour

                If copperPourFlag = True Then
                    If part.part.copperPourViasFlag = False Then
                        If Frmmain.TopLayerFlag = True Then
                            If (part.part.topCopperPourFlag = False) Then
                                e.Graphics.FillPolygon(Frmmain.boardBrush, partPoints)
                            End If
                        Else
                            If (part.part.bottomCopperPourFlag = False) Then
                                e.Graphics.FillPolygon(Frmmain.boardBrush, partPoints)
                            End If
                        End If
                    End If

                Else

                    ' In a normal fill the pad rectangle is skipped for copper pour vias, but the
                    ' black hole is always drawn.
                    If part.part.copperPourViasFlag = False Then

                        e.Graphics.FillRectangle(partBrush, partRect)
                    End If
                    e.Graphics.FillEllipse(Brushes.Black, partInnerHoleRect)
                End If
                ' The label is the type number by default and the part number when
                ' viewPartNumbersFlag is set; both are integers converted implicitly to string.
                If Frmmain.viewPartNumbersFlag = False Then
                    partText = part.part.partTypeNumber
                Else
                    partText = part.part.partNumber

                End If

                ' White text sits on the filled pad and black text on the outline view below;
                ' Point1 anchors the label before being reused for the crosses.
                e.Graphics.DrawString(partText, _picboxFont, Brushes.White, Point1)
            Else

                If part.part.copperPourViasFlag = False Then
                    Rect.X = partRect.X
                    Rect.Y = partRect.Y
                    Rect.Height = partRect.Height
                    Rect.Width = partRect.Width
                    e.Graphics.DrawRectangle(Frmmain.partOutLineColour, Rect)
                End If
                e.Graphics.DrawEllipse(Frmmain.partOutLineColour, partInnerHoleRect)
                If Frmmain.viewPartNumbersFlag = False Then
                    partText = part.part.partTypeNumber

                Else
                    partText = part.part.partNumber
                End If
                e.Graphics.DrawString(partText, _picboxFont, Brushes.Black, Point1)
            End If
        End If

        ' Point2 is saved because the cross drawing reuses Point1 and Point2 as scratch endpoints.
        endPoint = Point2
        ' Vias flagged as copper pour vias get no node crosses and leave both node positions on
        ' the part untouched.
        If part.part.copperPourViasFlag = False Then
            'draw node 1 position
            If part.part.offsetNodePositionFlag1 = True Then
                ' Each cross is two diagonals of length connectingCrosses centred on the node:
                ' with a size of 10 at (100, 50) they run (95,45)-(105,55) and (105,45)-(95,55).
                nodesPosition.pointA = Point1
                Point1.X = nodesPosition.pointA.X - Frmmain.connectingCrosses / 2
                Point1.Y = nodesPosition.pointA.Y - Frmmain.connectingCrosses / 2
                Point2.X = nodesPosition.pointA.X + Frmmain.connectingCrosses / 2
                Point2.Y = nodesPosition.pointA.Y + Frmmain.connectingCrosses / 2
                e.Graphics.DrawLine(x1Colour, Point1, Point2)
                Point1.X = nodesPosition.pointA.X + Frmmain.connectingCrosses / 2
                Point1.Y = nodesPosition.pointA.Y - Frmmain.connectingCrosses / 2
                Point2.X = nodesPosition.pointA.X - Frmmain.connectingCrosses / 2
                Point2.Y = nodesPosition.pointA.Y + Frmmain.connectingCrosses / 2
                e.Graphics.DrawLine(x1Colour, Point1, Point2)
                ' The screen point is converted to board coordinates, stored on the part and kept
                ' in the returned value; a node whose offset flag is false keeps its default value
                ' in the result.
                nodesPosition.pointA.X = Frmmain.convertMouseToBoardPositionX(nodesPosition.pointA.X)
                nodesPosition.pointA.Y = Frmmain.convertMouseToBoardPositionY(nodesPosition.pointA.Y)
                part.part.nodePosition1.X = nodesPosition.pointA.X
                part.part.nodePosition1.Y = nodesPosition.pointA.Y
            End If
            If part.part.offsetNodePositionFlag2 = True Then
                ' Node 2 uses the saved endPoint, since Point2 no longer holds its original value.
                nodesPosition.pointB = endPoint
                Point1.X = nodesPosition.pointB.X - Frmmain.connectingCrosses / 2
                Point1.Y = nodesPosition.pointB.Y - Frmmain.connectingCrosses / 2
                Point2.X = nodesPosition.pointB.X + Frmmain.connectingCrosses / 2
                Point2.Y = nodesPosition.pointB.Y + Frmmain.connectingCrosses / 2
                e.Graphics.DrawLine(x2Colour, Point1, Point2)
                Point1.X = nodesPosition.pointB.X + Frmmain.connectingCrosses / 2
                Point1.Y = nodesPosition.pointB.Y - Frmmain.connectingCrosses / 2
                Point2.X = nodesPosition.pointB.X - Frmmain.connectingCrosses / 2
                Point2.Y = nodesPosition.pointB.Y + Frmmain.connectingCrosses / 2
                e.Graphics.DrawLine(x2Colour, Point1, Point2)
                nodesPosition.pointB.X = Frmmain.convertMouseToBoardPositionX(nodesPosition.pointB.X)
                nodesPosition.pointB.Y = Frmmain.convertMouseToBoardPositionY(nodesPosition.pointB.Y)
                part.part.nodePosition2.X = nodesPosition.pointB.X
                part.part.nodePosition2.Y = nodesPosition.pointB.Y
            End If
        End If
        partBrush.Dispose()
        Return nodesPosition
    End Function


#Region "Microstripline synthesis"
    ''microstripline has no thickness, however it still has a finite width
    'Assuming the microstripline is in a matching environment,(Zl = Zo), we can calculate the 
    ''width of the microstripline using equation 3.196a and 3.197 pg 164
    'the strips are very thin so we only choose 3.196a
    Sub Synthesize()
        'see pg 79 for example 2.7.
        _err = False
        ' Both error fields are cleared on entry, so an earlier failure does not persist once the
        ' inputs are valid.
        _error = ""
        ' All checks run. If several values are zero the flag is set and the message is the
        ' one from the last failing check, since it is written last.
        If _Er = 0 Then
            _error = "No relative permittivity entered"
            _err = True
        End If
        If _Zl = 0 Then
            _error = "No impedance given for the microstripline"
            _err = True
        End If
        If _d = 0 Then
            _error = "No substrate height entered"
            _err = True
        End If
        If _err = False Then
            ' a is treated as the width-to-height ratio: multiplying it by _d gives the width in
            ' the same units as _d.
            Dim a As Single 'variable a pg 159.(w) The width of the microstripline divided by substrate width
            'equation 90, pg 153
            a = PartLayout.MicrostripMath.ComputeMicrostripWidthRatio(_Zl, _Er)
            ' _d is checked above, so the divisions below are not by a zero substrate height.
            _w = a * _d 'units metres since d is in metres or inches. muse be consistent
            'equation 95 pg 155
            _Ereff = ((_Er + 1) / 2) + (_Er - 1) / 2 * (1 / Math.Sqrt(1 + (10 / a))) - (_Er - 1) / 4.6 * _t / _d / Math.Sqrt(a)
            ' Ereff above already uses the ratio before this correction, and its thickness term
            ' vanishes when _t is zero.
            If _t <> 0 Then ' correct for thickness by adjusting width half thickness on each side if 'a' <> 1/pi. using 3.198, page 52
                'equation 3.196a
                Dim Wt As Single ' a if t was incorporated in a
                ' The branch depends on the uncorrected ratio a. For a = 2 and t/d = 0.021875 (35
                ' um on 1.6 mm), the second form gives Wt = 0.3979 * 0.021875 * (1 + ln 91.43) =
                ' 0.0480.
                If a <= 1 / Math.PI Then
                    Wt = 1.25 / Math.PI * _t / _d * (1 + Math.Log(4 * Math.PI * _w / _t))
                Else
                    Wt = 1.25 / Math.PI * _t / _d * (1 + Math.Log(2 * _d / _t))
                End If
                ' Wt is a ratio, so it is scaled by _d before widening; continuing the example,
                ' 3.2 mm becomes about 3.277 mm.
                _w = _w + Wt * _d
                ' The length is set to the corrected width only when a thickness is present; with
                ' _t at zero, _l keeps whatever it held.
                _l = _w
            End If
        End If
    End Sub
    Function Clone() As Object Implements System.ICloneable.Clone
        ' MemberwiseClone copies the array and Font references, so each is cloned below; without
        ' this the copy would write into the original's scattering matrix and node tables.
        Dim copy As ViasClass = DirectCast(MemberwiseClone(), ViasClass)
        copy._Scattering = DirectCast(_Scattering.Clone(), ComplexNumbersModule.ComplexNumber(,))
        copy._nodes = DirectCast(_nodes.Clone(), Integer())
        copy._Snode = DirectCast(_Snode.Clone(), Integer())
        copy._matrixNode = DirectCast(_matrixNode.Clone(), Integer())
        If _picboxFont IsNot Nothing Then copy._picboxFont = DirectCast(_picboxFont.Clone(), Font)

        Return copy
    End Function

#End Region
End Class
End Namespace
