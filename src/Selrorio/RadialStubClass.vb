' Models a microstrip radial stub as a layout part. It sizes the outer radius from empirical fits,
' builds a 15-point outline of the fan-shaped copper plus a larger clearance outline, and draws
' them on screen, on paper and into an FDTD grid. It also estimates the stub's input reflection by
' slicing it into cascaded line sections. Synthesize or RotateStub must fill pointArray and
' copperPourPointArray before any drawing routine reads them. The printer and grid routines divide
' these ×10 offsets by 10 and subtract them from the part position, which is also divided by 10.
' CalculateSParameters fills RadialStubArrayList with the section chain and writes its result to
' scattering(1,1).
Imports PartLayout

Namespace Selrorio
''' <summary>
''' Marked Serializable so its fields, including the point arrays and the section list, can pass
''' through .NET serialization; ICloneable is met by Clone at the end of the class.
''' </summary>
<Serializable()> _
Public Class RadialStubClass
    Implements ICloneable

    ''' <summary>
    ''' Inner and outer radii of the fan. _Ro is written by Synthesize and then read by RotateStub
    ''' and CalculateSParameters, so Synthesize has to run before them.
    ''' </summary>
    Private _Ri As Single
    Private _Ro As Single
    ''' <summary>
    ''' Overwritten by every section in CalculateSParameters, so after that call it holds the value
    ''' computed for the last, narrowest sector slice.
    ''' </summary>
    Private _Ereff As Single

    Private _width As Single
    ''' <summary>
    ''' Set by Synthesize as 2·Ri·sin(theta)/1000. For example, theta 60 and Ri 1000 give
    ''' 2·1000·0.866/1000 ≈ 1.73.
    ''' </summary>
    Public Property width() As Single
        Get
            width = _width
        End Get
        Set(ByVal value As Single)
            _width = value
        End Set
    End Property
    Private _Zo As Single
    Private _Zl As Single
    Private _Theta As Single
    Private _t As Single
    Private _value As Single
    ''' <summary>
    ''' Exposes a Single field as Integer, so a value stored here reads back as a whole number.
    ''' </summary>
    Public Property value() As Integer
        Get
            value = _value
        End Get
        Set(ByVal value As Integer)
            _value = value
        End Set
    End Property

    Private _Er As Single
    Private _d As Single

    Private _frequency As Single
    Private _error As String
    Private _err As Boolean

    Private _designFrequency As Single
    Public Property designFrequency() As Single
        Get
            designFrequency = _designFrequency
        End Get
        Set(ByVal value As Single)
            _designFrequency = value
        End Set
    End Property

    ''' <summary>
    ''' Each of these arrays is created with one element (upper bound 0), so the 1-based indexers
    ''' below accept only index 1. The scattering array is 1×1, and (1,1) is where
    ''' CalculateSParameters writes its result.
    ''' </summary>
    Private _Scattering(,) As ComplexNumber = New ComplexNumber(0, 0) {}
    Private _nodes() As Integer = New Integer(0) {}
    Private _Snode() As Integer = New Integer(0) {}
    Private _x As Single
    Private _y As Single
    Private _bottomPos As Single
    Private _rightPos As Single
    Private _partNumber As Integer
    Private _type As String
    Private _partTypeNumber As Integer
    Private _matrixNode() As Integer = New Integer(0) {}
    ''' <summary>
    ''' Font for the number label drawn by DrawRadialStub; Clone gives each copy its own Font
    ''' object.
    ''' </summary>
    Private _picboxFont As Font = New Font("Verdana", 8, FontStyle.Bold)
    ''' <summary>
    ''' Fifteen vertices: indices 0 and 1 are the ends of the inner edge, and 2 to 14 sweep the
    ''' outer arc. Values are offsets from the part centre stored ×10.
    ''' </summary>
    Public pointArray(14) As PointF
    ''' <summary>
    ''' Same vertex layout as pointArray, pushed outward by copperPourGap to form the clearance
    ''' outline.
    ''' </summary>
    Public copperPourPointArray(14) As PointF
    ''' <summary>
    ''' Filled by CalculateSParameters with 42 partClass entries in node order: an open end, 40 line
    ''' sections and a port.
    ''' </summary>
    Public RadialStubArrayList As New ArrayList
    ' port array list contains the Sparameter port numbers
    Public portArray As New ArrayList

    ''' <summary>
    ''' Default indexer that shifts a 1-based n onto the single-element array, so any n other than 1
    ''' raises IndexOutOfRangeException.
    ''' </summary>
    Default Public Property matrixNodes(ByVal n As Integer) As Integer
        Get
            Return _matrixNode(n - 1)
        End Get
        Set(ByVal value As Integer)
            _matrixNode(n - 1) = value
        End Set
    End Property

    Public Property Snode(ByVal n As Integer) As Integer
        Get
            Return _Snode(n - 1)
        End Get
        Set(ByVal value As Integer)
            _Snode(n - 1) = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed at 1, matching the single-element node arrays above.
    ''' </summary>
    Public ReadOnly Property noOfNodes() As Integer
        Get
            noOfNodes = 1
        End Get
    End Property

    Public Property nodes(ByVal n As Integer) As Integer
        Get
            Return _nodes(n - 1)
        End Get
        Set(ByVal value As Integer)
            _nodes(n - 1) = value
        End Set
    End Property
    Public Property rightPos() As Single
        Get
            rightPos = _rightPos
        End Get
        Set(ByVal value As Single)
            _rightPos = value
        End Set
    End Property
    Public Property bottomPos() As Single
        Get
            bottomPos = _bottomPos
        End Get
        Set(ByVal value As Single)
            _bottomPos = value
        End Set
    End Property
    Public Property partTypeNumber() As Integer
        Get
            partTypeNumber = _partTypeNumber
        End Get
        Set(ByVal value As Integer)
            _partTypeNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only; returns the Radial_Stubb constant, and the _type field plays no part.
    ''' </summary>
    Public ReadOnly Property [type]() As String
        Get
            [type] = Radial_Stubb
        End Get
    End Property
    Public Property partNumber() As Integer
        Get
            partNumber = _partNumber
        End Get
        Set(ByVal value As Integer)
            _partNumber = value
        End Set
    End Property
    Public Property yPos() As Single
        Get
            yPos = _y
        End Get
        Set(ByVal value As Single)
            _y = value
        End Set
    End Property
    Public Property xPos() As Single
        Get
            xPos = _x
        End Get
        Set(ByVal value As Single)
            _x = value
        End Set
    End Property

    ''' <summary>
    ''' Long indices are shifted to 0-based; only (1,1) exists in the 1×1 array.
    ''' </summary>
    Public Property scattering(ByVal a As Long, ByVal b As Long) As ComplexNumber
        Get
            scattering = _Scattering(a - 1, b - 1)
        End Get
        Set(ByVal value As ComplexNumber)
            _Scattering(a - 1, b - 1) = value
        End Set
    End Property

    Public Property Thickness() As Single
        Get
            Thickness = _t
        End Get
        Set(ByVal value As Single)
            _t = value
        End Set
    End Property
    ''' <summary>
    ''' Both error members are set only by Synthesize, so they describe its most recent run.
    ''' </summary>
    Public ReadOnly Property errorFlag() As Boolean
        Get
            errorFlag = _err
        End Get
    End Property
    Public ReadOnly Property errorString() As String
        Get
            errorString = _error
        End Get
    End Property
    ''' <summary>
    ''' Synthesize checks this value against its range; CalculateSParameters overwrites it with its
    ''' own argument.
    ''' </summary>
    Public Property frequency() As Single
        Get
            frequency = _frequency
        End Get
        Set(ByVal Value As Single)
            _frequency = Value
        End Set
    End Property

    Public Property theta() As Single
        Get
            theta = _Theta
        End Get
        Set(ByVal Value As Single)
            _Theta = Value
        End Set
    End Property
    Public Property Distance() As Single
        Get
            Distance = _d
        End Get
        Set(ByVal Value As Single)
            _d = Value
        End Set
    End Property
    Public Property RelativePermittivity() As Single
        Get
            RelativePermittivity = _Er
        End Get
        Set(ByVal Value As Single)
            _Er = Value
        End Set
    End Property
    Public Property LoadImpedance() As Single
        Get
            LoadImpedance = _Zl
        End Get
        Set(ByVal Value As Single)
            _Zl = Value
        End Set
    End Property
    Public Property CharacteristicImpedance() As Single
        Get
            CharacteristicImpedance = _Zo
        End Get
        Set(ByVal Value As Single)
            _Zo = Value
        End Set
    End Property
    Public Property InnerRadius() As Single
        Get
            InnerRadius = _Ri
        End Get
        Set(ByVal Value As Single)
            _Ri = Value
        End Set
    End Property
    Public Property OuterRadius() As Single
        Get
            OuterRadius = _Ro
        End Get
        Set(ByVal Value As Single)
            _Ro = Value
        End Set
    End Property
    Public Property Ereff() As Single
        Get
            Ereff = _Ereff
        End Get
        Set(ByVal Value As Single)
            _Ereff = Value
        End Set
    End Property

    ''' <summary>
    ''' Validates Er and frequency, picks the outer radius from a log-linear fit for theta 60 or 90,
    ''' then builds both outlines with the arc centred on +Y. Any exception is caught and the method
    ''' simply returns.
    ''' </summary>
    Public Sub Synthesize()

        Try
            Dim temp As Single
            Dim angle As Single
            Dim ypos As Single

            ' Cleared first so a failure from an earlier run does not persist after a good one.
            _err = False
            Dim log10Ro As Single

            ' Only Er equal to zero is rejected here. Frequency must lie between 0.3 and 30
            ' inclusive, the GHz range the message names. Either failure sets _err and returns
            ' before the outlines change.
            If _Er = 0 Then
                _error = "Er Must Be >0!"
                _err = True
                Exit Sub
            ElseIf (frequency < 0.3) Or (frequency > 30) Then
                _error = "Frequency Must Be between 0.3 - 30GHz"
                _err = True
                Exit Sub
            End If

            ' theta is compared exactly, so only 60 and 90 select a fit. Each fit is log10 =
            ' a·log10(√Er·f) + b·log10(Distance) + c·log10(Ri/1000) + d, and 1000·10^log10Ro
            ' brings Ro back to Ri's scale. Log10 of zero gives -Infinity and of a negative gives
            ' NaN, so Distance and Ri must be positive.
            If theta = 60 Then
                log10Ro = (-0.8232 * Math.Log10(Math.Sqrt(RelativePermittivity) * frequency) + 0.0572 * Math.Log10(Distance) + 0.1169 * Math.Log10(InnerRadius / 1000) - 0.8082)
                _Ro = ((10 ^ log10Ro) * 1000)
                ' Uses the sine of theta itself (2π·theta/360 radians). For theta 90 the sine is
                ' 1, so width is 2·Ri/1000.
                _width = ((2 * _Ri * Math.Sin(2 * Math.PI * _Theta / 360)) / 1000)
            ElseIf theta = 90 Then
                log10Ro = (-0.851 * Math.Log10(Math.Sqrt(RelativePermittivity) * frequency) + 0.0614 * Math.Log10(Distance) + 0.0877 * Math.Log10(InnerRadius / 1000) - 0.8695)
                _Ro = (((10 ^ log10Ro) * 1000))
                _width = ((2 * _Ri * Math.Sin(2 * Math.PI * _Theta / 360)) / 1000)
            Else
                ' For any other theta the error is recorded, but execution continues into the
                ' geometry with _Ro at 0, so every arc vertex lands on the origin.
                _Ro = 0
                _error = "Incorrect Theta Selected! Theta Can Only Equal 60 or 90!"
                _err = True
            End If

            '------------------------------------------------------------------------------------------------------------------------'

            angle = Math.PI * theta / 360


            '1st point in array'
            pointArray(0).X = -_Ri * Math.Cos(angle) * 10
            ' angle is half the stub's sweep in radians; theta 60 gives π/6, or 30°. Vertices 0
            ' and 1 lie on Y = 0 at ±Ri·cos(angle)·10 and form the inner edge.
            pointArray(0).Y = 0

            '2nd point in array'
            pointArray(1).X = _Ri * Math.Cos(angle) * 10
            pointArray(1).Y = 0

            ypos = _Ri * Math.Sin(angle) * 10

            temp = angle
            ' The 13 arc vertices start at +angle and step by angle/6, ending at angle −
            ' 12·angle/6 = −angle. For theta 60 that is 30°, 25° and so on down to −30°. X uses
            ' sin and Y uses cos, so the arc is centred on +Y, runs from right to left and closes
            ' back to vertex 0.
            For q = 2 To 14
                pointArray(q).Y = _Ro * Math.Cos(temp) * 10
                pointArray(q).X = _Ro * Math.Sin(temp) * 10
                temp = temp - angle / 6
            Next
            '------------------------------------------------------------------------------------------------------------------------'
            copperPourPointArray(0).X = pointArray(0).X - (copperPourGap * 10 / Math.Cos(angle))
            ' Vertex 0 of the clearance outline keeps Y = 0, and its X is pushed outward by
            ' copperPourGap·10/cos(angle). Vertex 1 mirrors it on the other side.
            copperPourPointArray(0).Y = pointArray(0).Y
            copperPourPointArray(1).X = pointArray(1).X + (copperPourGap * 10 / Math.Cos(angle))
            copperPourPointArray(1).Y = pointArray(1).Y
            temp = angle
            For q = 2 To 14
                ' The arc radius grows by 2·copperPourGap/sin(angle) and the whole arc then shifts
                ' toward −Y by copperPourGap·10/sin(angle). For theta 60, sin 30° is 0.5, so a gap
                ' of 1 leaves the centre of the clearance arc 40 − 20 = 20 beyond the stub's arc.
                copperPourPointArray(q).Y = ((_Ro + (2 * copperPourGap / Math.Sin(angle))) * Math.Cos(temp) * 10) - (copperPourGap * 10 / Math.Sin(angle))
                copperPourPointArray(q).X = (_Ro + (2 * copperPourGap / Math.Sin(angle))) * Math.Sin(temp) * 10
                temp = temp - angle / 6
            Next
            '------------------------------------------------------------------------------------------------------------------------'
        Catch ex As Exception
            Exit Sub
        End Try


    End Sub

    ''' <summary>
    ''' Only moves the part centre onto the node point; neither outline is recomputed.
    ''' </summary>
    Public Sub PlaceRadialStubFromNode(ByRef part As partClass, ByVal node As PointF)
        part.positionX = node.X
        part.positionY = node.Y
    End Sub

    ''' <summary>
    ''' Each vertex becomes centre − offset/10 plus printingOriginOffsetTop, so a +Y offset lands
    ''' above the centre on the page. mirrorFlag reflects X across the board width. backroudFlag
    ''' fills the clearance outline in the background colour instead of the stub in the board
    ''' colour, and negativeFlag swaps black and white.
    ''' </summary>
    Public Sub DrawRadialStubPrinter(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef part As partClass, ByRef circuitBoardWidth As Single, ByRef circuitBoardHeight As Single, ByRef backroudFlag As Boolean, ByRef mirrorFlag As Boolean, ByRef negativeFlag As Boolean)
        Dim mousePosArray(14) As PointF
        Dim copperMousePosArray(14) As PointF
        Dim boardBrush As New SolidBrush(Color.Black)
        Dim backgroundBrush As New SolidBrush(Color.White)
        Dim boardRect As RectangleF

        boardRect.X = printingOriginOffsetTop.X
        boardRect.Y = printingOriginOffsetTop.Y
        boardRect.Width = circuitBoardWidth
        boardRect.Height = circuitBoardHeight

        If negativeFlag Then
            boardBrush.Color = Color.White
            backgroundBrush.Color = Color.Black
        Else
            boardBrush.Color = Color.Black
            backgroundBrush.Color = Color.White
        End If

        Dim centerPos As PointF

        ' The part position is divided by 10 to match the /10 applied to the vertex offsets.
        centerPos.X = part.positionX / 10
        centerPos.Y = part.positionY / 10

        If mirrorFlag Then
            For q = 0 To 14
                ' The mirrored X is the board width minus the unmirrored X. Example: width 100,
                ' centre X 30 and offset X 50 (5 after /10) give 25 unmirrored and 75 mirrored,
                ' each plus the origin offset.
                mousePosArray(q).X = circuitBoardWidth - (centerPos.X - pointArray(q).X / 10) + printingOriginOffsetTop.X
                mousePosArray(q).Y = centerPos.Y - pointArray(q).Y / 10 + printingOriginOffsetTop.Y
                copperMousePosArray(q).X = circuitBoardWidth - (centerPos.X - copperPourPointArray(q).X / 10) + printingOriginOffsetTop.X
                copperMousePosArray(q).Y = centerPos.Y - copperPourPointArray(q).Y / 10 + printingOriginOffsetTop.Y
            Next q
        Else
            For q = 0 To 14
                mousePosArray(q).X = centerPos.X - pointArray(q).X / 10 + printingOriginOffsetTop.X
                mousePosArray(q).Y = centerPos.Y - pointArray(q).Y / 10 + printingOriginOffsetTop.Y
                copperMousePosArray(q).X = centerPos.X - copperPourPointArray(q).X / 10 + printingOriginOffsetTop.X
                copperMousePosArray(q).Y = centerPos.Y - copperPourPointArray(q).Y / 10 + printingOriginOffsetTop.Y
            Next q
        End If

        ' Only one outline is filled per call, so background and copper need separate calls.
        If backroudFlag Then
            e.Graphics.FillPolygon(backgroundBrush, copperMousePosArray)
        Else
            e.Graphics.FillPolygon(boardBrush, mousePosArray)
        End If
        boardBrush.Dispose()
        backgroundBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Vertex offsets become cell indices, DrawLine traces the outline into dummyPartsGrid, and
    ''' each row is filled between its outermost traced cells. With placePartsFlag False the
    ''' clearance cells go to AddMetalCoefficients2 as removeMetal with conductivity 0. With True
    ''' the stub cells get 1 in partsGrid and are added as metal with the given conductivity.
    ''' </summary>
    Public Sub DrawRadialStubFDTD(ByRef part As partClass, ByRef sizeOfx As Integer, ByRef sizeOfY As Integer, ByRef fdtd As FDTDClass, ByRef metalLayer As Integer, ByRef conductivity As Single, ByRef CFS_PML_Depth As Integer, ByRef partsGrid(,,) As Integer, ByRef placePartsFlag As Boolean, ByVal portdyTop As Integer, ByVal portdxLeft As Integer, ByVal dx As Single, ByVal dy As Single, ByVal layerNumber As Integer)

        Dim mousePosArray(14) As PointF
        Dim copperMousePosArray(14) As PointF
        Dim boardBrush As New SolidBrush(Color.Black)
        Dim centerPos As PointF
        ' The third dimension has indices 0 and 1, so layerNumber must be 0 or 1. The other
        ' dimensions run 0..sizeOfx and 0..sizeOfY, the same bounds DrawLine clamps to.
        Dim dummyPartsGrid(sizeOfx, sizeOfY, 1) As Boolean


        centerPos.X = part.positionX / 10
        centerPos.Y = part.positionY / 10


        For q = 0 To 14
            ' The cell index is (centre − offset/10)/CellSizeX/1000, moved past the CFS PML layers
            ' and the port margin. Example: 2 with CellSizeX 0.0001 gives 20 cells, and PML depth
            ' 10 plus portdxLeft 5 makes 35. Y uses CellSizeY and portdyTop in the same way.
            mousePosArray(q).X = (centerPos.X - pointArray(q).X / 10) / CellSizeX / 1000 + CFS_PML_Depth + portdxLeft
            mousePosArray(q).Y = (centerPos.Y - pointArray(q).Y / 10) / CellSizeY / 1000 + CFS_PML_Depth + portdyTop

            copperMousePosArray(q).X = (centerPos.X - copperPourPointArray(q).X / 10) / CellSizeX / 1000 + CFS_PML_Depth + portdxLeft
            copperMousePosArray(q).Y = (centerPos.Y - copperPourPointArray(q).Y / 10) / CellSizeY / 1000 + CFS_PML_Depth + portdyTop

        Next q

        Dim pointA As PointF
        Dim pointB As PointF
        Dim firstPoint As PointF
        If placePartsFlag = False Then
            pointA = copperMousePosArray(0)
            firstPoint = pointA

            For r As Integer = 1 To 14
                pointB = copperMousePosArray(r)
                DrawLine(pointA, pointB, dummyPartsGrid, sizeOfx, sizeOfY, dx, dy, layerNumber)
                pointA = pointB
            Next r
            ' This closing segment joins vertex 14 back to vertex 0, so the traced outline has no
            ' open side.
            DrawLine(pointA, firstPoint, dummyPartsGrid, sizeOfx, sizeOfY, dx, dy, layerNumber)

            Dim prevFlag As Boolean
            Dim startFlag As Boolean
            Dim start As Integer
            Dim finish As Integer

            ' For each row, start is the first traced cell and finish the last later one, and the
            ' row is filled as one run between them. This matches the outline only where the row
            ' crosses the shape once. finish changes only on a second hit, so a row with a single
            ' hit runs from start to 0 and fills only if that hit is in column 0.
            For y = 0 To sizeOfY

                prevFlag = False
                startFlag = False
                start = 0
                finish = 0

                For x = 0 To sizeOfx
                    If dummyPartsGrid(x, y, layerNumber) = True Then
                        If startFlag = False Then
                            startFlag = True
                            start = x
                        Else
                            finish = x
                        End If
                        prevFlag = True
                    End If
                Next x

                If prevFlag = True Then
                    For x = start To finish
                        fdtd.AddMetalCoefficients2(x, y, metalLayer, 0.0, ElementType.removeMetal)
                    Next x
                End If


            Next y
            For y = 0 To sizeOfY
                For x = 0 To sizeOfx
                    dummyPartsGrid(x, y, layerNumber) = False
                Next x
            Next y
        Else
            ' Stub outline branch; besides the metal coefficients, every filled cell is set to 1
            ' in partsGrid for this layer.
            pointA = mousePosArray(0)
            firstPoint = pointA

            For r As Integer = 1 To 14
                pointB = mousePosArray(r)
                DrawLine(pointA, pointB, dummyPartsGrid, sizeOfx, sizeOfY, dx, dy, layerNumber)
                pointA = pointB
            Next r
            DrawLine(pointA, firstPoint, dummyPartsGrid, sizeOfx, sizeOfY, dx, dy, layerNumber)

            Dim prevFlag As Boolean
            Dim startFlag As Boolean
            Dim start As Integer
            Dim finish As Integer

            For y = 0 To sizeOfY

                prevFlag = False
                startFlag = False
                start = 0
                finish = 0

                For x = 0 To sizeOfx
                    If dummyPartsGrid(x, y, layerNumber) = True Then
                        If startFlag = False Then
                            startFlag = True
                            start = x
                        Else
                            finish = x
                        End If
                        prevFlag = True
                    End If
                Next x

                If prevFlag = True Then
                    For x = start To finish
                        partsGrid(x, y, layerNumber) = 1
                        fdtd.AddMetalCoefficients2(x, y, metalLayer, conductivity, ElementType.metal)
                    Next x
                End If


            Next y

        End If
    End Sub

    ''' <summary>
    ''' Marks the cells along a segment, clamping each index into 0..sizeOfX and 0..sizeOfY so that
    ''' points outside the grid pile up on its border. Vertical segments step Y by dy/2; all others
    ''' use y = m·x + c, step X by dx/2 and round both coordinates with CInt. Example: (2,3) to
    ''' (6,5) gives m = 0.5 and c = 2, so at x = 4 the cell (4,4) is set.
    ''' </summary>
    Public Sub DrawLine(ByRef point1 As PointF, ByRef point2 As PointF, ByRef dummyPartsGrid As Boolean(,,), ByRef sizeOfX As Integer, ByRef sizeOfY As Integer, ByVal dx As Single, ByVal dy As Single, ByVal layerNumber As Integer)

        Dim xpos As Single
        Dim ypos As Single
        Dim x_max As Single
        Dim x_min As Single
        Dim y_min As Single
        Dim y_max As Single
        Dim gradient As Single
        Dim yIntercept As Single
        '--------------------------------------------------------------------------------------
        If point2.X = point1.X Then  'if vertical line 
            If point1.Y > point2.Y Then
                y_max = point1.Y
                y_min = point2.Y
            Else
                y_max = point2.Y
                y_min = point1.Y
            End If
            xpos = point2.X

            If xpos < 0 Then
                xpos = 0
            End If
            If xpos > sizeOfX Then
                xpos = sizeOfX
            End If

            ' If y_min equals y_max the loop runs once and marks a single cell.
            For y = y_min To y_max Step dy / 2
                ypos = y
                If ypos > sizeOfY Then
                    ypos = sizeOfY
                End If
                If ypos < 0 Then
                    ypos = 0
                End If
                dummyPartsGrid(xpos, ypos, layerNumber) = True
            Next y
        Else
            'drawing a general angled line seen below.
            '----'
            'A straight equation means y=mx+c. y is on left of equation,
            'so the equation goes y subject. gradient is defined as "m"
            'changeinY devided by changeinX equals gradient.
            gradient = (point2.Y - point1.Y) / (point2.X - point1.X)
            'c is y interecpt defined like this:
            yIntercept = point2.Y - (gradient * point2.X)

            If point1.X > point2.X Then   ' if the fist point is to the right of the second point
                x_max = point1.X
                x_min = point2.X
            Else
                x_max = point2.X
                x_min = point1.X
            End If

            For x = x_min To x_max Step dx / 2
                ypos = ((gradient) * x) + yIntercept
                ' CInt rounds halves to the even neighbour, so 2.5 becomes 2 and 3.5 becomes 4.
                xpos = CInt(x)
                ypos = CInt(ypos)
                If xpos < 0 Then
                    xpos = 0
                End If
                If xpos > sizeOfX Then
                    xpos = sizeOfX
                End If
                If ypos > sizeOfY Then
                    ypos = sizeOfY
                End If
                If ypos < 0 Then
                    ypos = 0
                End If
                dummyPartsGrid(xpos, ypos, layerNumber) = True
            Next x
        End If

    End Sub

    ''' <summary>
    ''' partPosition.GetRadialStubPosition must run first, because posPoint, mousePosArray and
    ''' copperMousePosArray are read from partPosition straight after it. With drawflag False
    ''' nothing is painted, but part.nodePosition1 is still written. The return value's pointA
    ''' carries the part position only when the node cross is drawn.
    ''' </summary>
    Public Function DrawRadialStub(ByRef e As System.Windows.Forms.PaintEventArgs, ByRef part As partClass, ByVal partColour As Pen, ByVal x1Colour As Pen, ByVal fillflag As Boolean, ByVal drawflag As Boolean, ByRef copperPourFlag As Boolean) As dPoints

        Dim mousePosArray(14) As PointF
        Dim copperMousePosArray(14) As PointF
        Dim partBrush As New SolidBrush(partColour.Color)
        Dim returnPoints As dPoints

        partPosition.GetRadialStubPosition(part, pointArray, copperPourPointArray)
        Dim centerPos As PointF
        Dim crossPoint1 As PointF
        Dim crossPoint2 As PointF

        centerPos = partPosition.posPoint
        mousePosArray = partPosition.mousePosArray
        copperMousePosArray = partPosition.copperMousePosArray

        ' stubScale affects only the label offset computed further down.
        Dim stubScale As Single = partScale / 10

        ' fillflag chooses fill over outline. copperPourFlag picks the clearance outline in
        ' boardBrush over the stub in the part colour. Outline mode always uses partOutLineColour,
        ' not partColour.
        If drawflag = True Then
            If fillflag = True Then
                If copperPourFlag Then
                    e.Graphics.FillPolygon(boardBrush, copperMousePosArray)
                Else
                    e.Graphics.FillPolygon(partBrush, mousePosArray)
                End If
            Else
                e.Graphics.DrawPolygon(partOutLineColour, mousePosArray)
            End If
        End If

        '--------------------------------------------------------------------------------'
        crossPoint1.X = centerPos.X - connectingCrosses / 2
        ' The two diagonals form an X of size connectingCrosses centred on the part; it is drawn
        ' only when offsetNodePositionFlag1 and drawflag are both True.
        crossPoint1.Y = centerPos.Y - connectingCrosses / 2
        crossPoint2.X = centerPos.X + connectingCrosses / 2
        crossPoint2.Y = centerPos.Y + connectingCrosses / 2


        If part.offsetNodePositionFlag1 = True Then
            If drawflag Then
                e.Graphics.DrawLine(x1Colour, crossPoint1, crossPoint2)
            End If

        End If
        '--------------------------------------------------------------------------------'

        crossPoint1.X = centerPos.X + connectingCrosses / 2
        crossPoint1.Y = centerPos.Y - connectingCrosses / 2
        crossPoint2.X = centerPos.X - connectingCrosses / 2
        crossPoint2.Y = centerPos.Y + connectingCrosses / 2

        If part.offsetNodePositionFlag1 = True Then
            If drawflag = True Then
                e.Graphics.DrawLine(x1Colour, crossPoint1, crossPoint2)
                ' pointA is assigned only here, so when the cross is not drawn returnPoints keeps
                ' its initial pointA, and that is what part.nodePosition1 receives.
                returnPoints.pointA.X = part.positionX
                returnPoints.pointA.Y = part.positionY
            End If
        End If

        '--------------------------------------------------------------------------------'

        'converting boardCoordinates To MousePosition to writte on picturebox.

        Select Case part.rotation
            ' Rotations 1, 3, 5 and 7 move the label anchor half the part length (scaled by
            ' stubScale/xScale) up, right, down or left of the screen centre. Any other rotation
            ' leaves it at the last diagonal's start, centre + (connectingCrosses/2,
            ' −connectingCrosses/2).
            Case 1
                crossPoint1.X = LayoutBoxMain.convertBoardToMouseX(part.positionX)
                crossPoint1.Y = LayoutBoxMain.convertBoardToMouseY(part.positionY) - ((part.length / 2) / xScale * stubScale)

            Case 3
                crossPoint1.X = LayoutBoxMain.convertBoardToMouseX(part.positionX) + ((part.length / 2) / xScale * stubScale)
                crossPoint1.Y = LayoutBoxMain.convertBoardToMouseY(part.positionY)

            Case 5
                crossPoint1.X = LayoutBoxMain.convertBoardToMouseX(part.positionX)
                crossPoint1.Y = LayoutBoxMain.convertBoardToMouseY(part.positionY) + ((part.length / 2) / xScale * stubScale)

            Case 7
                crossPoint1.X = LayoutBoxMain.convertBoardToMouseX(part.positionX) - ((part.length / 2) / xScale * stubScale)
                crossPoint1.Y = LayoutBoxMain.convertBoardToMouseY(part.positionY)
        End Select

        Dim indexNumberStr As String
        If drawflag Then
            ' Shows partTypeNumber when viewPartNumbersFlag is False and partNumber otherwise;
            ' either Integer is converted to String implicitly.
            If viewPartNumbersFlag = False Then
                indexNumberStr = part.partTypeNumber
            Else
                indexNumberStr = part.partNumber
            End If
            e.Graphics.DrawString(indexNumberStr, _picboxFont, Brushes.White, crossPoint1)
        End If

        partBrush.Dispose()
        part.nodePosition1 = returnPoints.pointA
        DrawRadialStub = returnPoints

    End Function

    ''' <summary>
    ''' Rebuilds both outlines from the current _Ri, _Ro and theta, placing the arc on +Y, −X, −Y or
    ''' +X for rotation 1, 3, 5 or 7; other rotations leave the arrays unchanged. Unlike Synthesize,
    ''' the clearance arc radius subtracts _Ri. When node1 is connected and copperPourNode1Flag is
    ''' set, the clearance inner vertices sit on the stub's own, so no margin is added along that
    ''' edge.
    ''' </summary>
    Public Sub RotateStub(ByRef part As partClass)

        Dim temp As Single
        Dim angle As Single
        Dim ypos As Single

        Select Case part.rotation
            ' Same vertex layout as Synthesize. The printer and grid routines subtract offsets
            ' from the centre, so this +Y arc appears above the centre there.
            Case 1
                '------------------------------------------------------------------------------------------------------------------------'
                angle = Math.PI * theta / 360

                '1st point in array'
                pointArray(0).X = -_Ri * Math.Cos(angle) * 10
                pointArray(0).Y = 0

                '2nd point in array'
                pointArray(1).X = _Ri * Math.Cos(angle) * 10
                pointArray(1).Y = 0

                temp = angle
                For q = 2 To 14
                    pointArray(q).Y = _Ro * Math.Cos(temp) * 10
                    pointArray(q).X = _Ro * Math.Sin(temp) * 10
                    temp = temp - angle / 6
                Next
                '------------------------------------------------------------------------------------------------------------------------'
                temp = angle
                For q = 2 To 14
                    copperPourPointArray(q).Y = ((_Ro + (2 * copperPourGap / Math.Sin(angle)) - _Ri) * Math.Cos(temp) * 10) - (copperPourGap * 10 / Math.Sin(angle))
                    copperPourPointArray(q).X = (_Ro + (2 * copperPourGap / Math.Sin(angle)) - _Ri) * Math.Sin(temp) * 10
                    temp = temp - angle / 6
                Next

                ' VB's And evaluates both operands; the condition holds only when node1 is nonzero
                ' and the flag is True.
                If part.node1 <> 0 And part.copperPourNode1Flag Then
                    copperPourPointArray(0).X = pointArray(0).X
                    copperPourPointArray(0).Y = pointArray(0).Y
                    copperPourPointArray(1).X = pointArray(1).X
                    copperPourPointArray(1).Y = pointArray(1).Y
                Else
                    copperPourPointArray(0).X = pointArray(0).X - (copperPourGap * 10 / Math.Cos(angle))
                    copperPourPointArray(0).Y = pointArray(0).Y
                    copperPourPointArray(1).X = pointArray(1).X + (copperPourGap * 10 / Math.Cos(angle))
                    copperPourPointArray(1).Y = pointArray(1).Y
                End If

                '------------------------------------------------------------------------------------------------------------------------'

            Case 3
                '------------------------------------------------------------------------------------------------------------------------'
                angle = Math.PI * theta / 360

                '1st point in array'
                pointArray(0).Y = -_Ri * Math.Cos(angle) * 10
                ' Axes are swapped: the inner edge lies along Y and the arc X is −Ro·cos, so the
                ' arc points to −X.
                pointArray(0).X = 0

                '2nd point in array'
                pointArray(1).Y = _Ri * Math.Cos(angle) * 10
                pointArray(1).X = 0

                ypos = _Ri * Math.Sin(angle) * 10
                temp = angle
                For q = 2 To 14
                    pointArray(q).X = -_Ro * Math.Cos(temp) * 10
                    pointArray(q).Y = _Ro * Math.Sin(temp) * 10
                    temp = temp - angle / 6
                Next
                '------------------------------------------------------------------------------------------------------------------------'
                temp = angle
                For q = 2 To 14
                    ' The clearance arc is mirrored like the stub arc, and its shift sign flips so
                    ' it stays beyond the stub's arc.
                    copperPourPointArray(q).X = -((_Ro + (2 * copperPourGap / Math.Sin(angle)) - _Ri) * Math.Cos(temp) * 10) + (copperPourGap * 10 / Math.Sin(angle))
                    copperPourPointArray(q).Y = (_Ro + (2 * copperPourGap / Math.Sin(angle)) - _Ri) * Math.Sin(temp) * 10
                    temp = temp - angle / 6
                Next

                If part.node1 <> 0 And part.copperPourNode1Flag Then
                    copperPourPointArray(0).Y = pointArray(0).Y
                    copperPourPointArray(0).X = pointArray(0).X
                    copperPourPointArray(1).Y = pointArray(1).Y
                    copperPourPointArray(1).X = pointArray(1).X
                Else
                    copperPourPointArray(0).Y = pointArray(0).Y - (copperPourGap * 10 / Math.Cos(angle))
                    copperPourPointArray(0).X = pointArray(0).X
                    copperPourPointArray(1).Y = pointArray(1).Y + (copperPourGap * 10 / Math.Cos(angle))
                    copperPourPointArray(1).X = pointArray(1).X
                End If


            ' Mirror of case 1 in Y: the arc Y is negated and the clearance shift changes sign to
            ' match.
            Case 5
                '------------------------------------------------------------------------------------------------------------------------'
                angle = Math.PI * theta / 360

                '1st point in array'
                pointArray(0).X = -_Ri * Math.Cos(angle) * 10
                pointArray(0).Y = 0

                '2nd point in array'
                pointArray(1).X = _Ri * Math.Cos(angle) * 10
                pointArray(1).Y = 0

                ypos = (2 * copperPourGap + _Ri * (Math.Sin(angle / 2))) / (2 * Math.Sin(angle / 2))
                temp = angle
                For q = 2 To 14
                    pointArray(q).Y = -_Ro * Math.Cos(temp) * 10
                    pointArray(q).X = _Ro * Math.Sin(temp) * 10
                    temp = temp - angle / 6
                Next
                '------------------------------------------------------------------------------------------------------------------------'
                temp = angle
                For q = 2 To 14
                    copperPourPointArray(q).Y = -((_Ro + (2 * copperPourGap / Math.Sin(angle)) - _Ri) * Math.Cos(temp) * 10) + (copperPourGap * 10 / Math.Sin(angle))
                    copperPourPointArray(q).X = (_Ro + (2 * copperPourGap / Math.Sin(angle)) - _Ri) * Math.Sin(temp) * 10
                    temp = temp - angle / 6
                Next
                If part.node1 <> 0 And part.copperPourNode1Flag Then
                    copperPourPointArray(0).X = pointArray(0).X
                    copperPourPointArray(0).Y = pointArray(0).Y
                    copperPourPointArray(1).X = pointArray(1).X
                    copperPourPointArray(1).Y = pointArray(1).Y
                Else
                    copperPourPointArray(0).X = pointArray(0).X - (copperPourGap * 10 / Math.Cos(angle))
                    copperPourPointArray(0).Y = pointArray(0).Y
                    copperPourPointArray(1).X = pointArray(1).X + (copperPourGap * 10 / Math.Cos(angle))
                    copperPourPointArray(1).Y = pointArray(1).Y
                End If


            ' Mirror of case 3 in X: the arc X is +Ro·cos, and the clearance shift is subtracted.
            Case 7
                '------------------------------------------------------------------------------------------------------------------------'
                angle = Math.PI * theta / 360

                '1st point in array'
                pointArray(0).Y = -_Ri * Math.Cos(angle) * 10
                pointArray(0).X = 0

                '2nd point in array'
                pointArray(1).Y = _Ri * Math.Cos(angle) * 10
                pointArray(1).X = 0

                ypos = _Ri * Math.Sin(angle) * 10
                temp = angle
                For q = 2 To 14
                    pointArray(q).X = _Ro * Math.Cos(temp) * 10
                    pointArray(q).Y = _Ro * Math.Sin(temp) * 10
                    temp = temp - angle / 6
                Next
                '------------------------------------------------------------------------------------------------------------------------'
                temp = angle
                For q = 2 To 14
                    copperPourPointArray(q).X = (((_Ro + (2 * copperPourGap / Math.Sin(angle)) - _Ri) * Math.Cos(temp) * 10)) - (copperPourGap * 10 / Math.Sin(angle))
                    copperPourPointArray(q).Y = (_Ro + (2 * copperPourGap / Math.Sin(angle)) - _Ri) * Math.Sin(temp) * 10
                    temp = temp - angle / 6
                Next
                If part.node1 <> 0 And part.copperPourNode1Flag Then
                    copperPourPointArray(0).Y = pointArray(0).Y
                    copperPourPointArray(0).X = pointArray(0).X
                    copperPourPointArray(1).Y = pointArray(1).Y
                    copperPourPointArray(1).X = pointArray(1).X
                Else
                    copperPourPointArray(0).Y = pointArray(0).Y - (copperPourGap * 10 / Math.Cos(angle))
                    copperPourPointArray(0).X = pointArray(0).X
                    copperPourPointArray(1).Y = pointArray(1).Y + (copperPourGap * 10 / Math.Cos(angle))
                    copperPourPointArray(1).X = pointArray(1).X
                End If


        End Select

    End Sub

    ''' <summary>
    ''' Estimates the stub's input reflection at the given frequency by cascading 40 microstrip
    ''' sections from the open end toward the port. The circular cap beyond the chord is cut into 10
    ''' slices and the triangular sector into 30, and each slice gets its Ereff and impedance from
    ''' MicrostripMath. Any exception is swallowed, leaving scattering(1,1) at its previous value.
    ''' </summary>
    Public Sub CalculateSParameters(ByVal frequency As Single)

        Dim lineModel As New partClass
        Dim partNumber1 As Integer
        Dim node1 As Integer
        Dim number As Integer
        Dim upperZ As Single
        Dim upperY As Single
        Dim temp As Single
        Dim temp1 As Single
        Dim O As Single
        Dim dummyZo As Single
        Dim length As Single
        Dim lineImpedance As Single
        Dim q As Integer
        Dim t As ComplexNumber
        Dim pArray As ComplexNumber
        Dim mArray As ComplexNumber
        Dim zArray As ComplexNumber
        Dim aArray As ComplexNumber
        Dim multiArray As ComplexNumber
        Dim multiArray2 As ComplexNumber
        Dim subArray As ComplexNumber
        Dim stubArray As ComplexNumber
        Dim lineModel1 As New partClass
        Dim xArray As ComplexNumber
        Dim S11p2 As ComplexNumber
        Dim Sprevious As ComplexNumber

        Try
            Dim hsub As Single
            Dim Ro_P As Single
            Dim Ro_Ms As Single


            Dim loopIndex As Integer
            ' width/hsub is the ratio passed to MicrostripMath, so hsub is divided by 1000 in step
            ' with the section widths.
            hsub = boardThickness / 1000

            ' Ro_P = 2·R·sin²(theta/4) = R·(1 − cos(theta/2)), the height of the cap between the
            ' arc and its chord, divided by 1000. For theta 60 and OuterRadius 10 it is
            ' 20·sin²(15°)/1000 ≈ 0.00134, so each of the 10 cap slices is ≈ 0.000134.
            Ro_P = ((2 * OuterRadius * ((Math.Sin(2 * Math.PI * theta / 360 / 4)) ^ 2)) / 1000)
            Ro_Ms = Ro_P / 10


            ' Item 0 is the open end on node 1. Each later section joins node2 to the previous
            ' node and node1 to a new one, so the chain runs from node 1 to node 41.
            node1 = 1
            partNumber1 = 1
            RadialStubArrayList.Clear()
            lineModel.node1 = node1
            lineModel.partNumber = partNumber1
            lineModel.partType = Openn
            partNumber1 = partNumber1 + 1
            number = RadialStubArrayList.Add(lineModel)
            ' loopIndex counts down from 9 to 0, so the depth h = Ro_P − Ro_Ms·loopIndex grows
            ' from one slice to the full cap.
            loopIndex = 9
            Do
                lineModel = New partClass
                lineModel.length = Ro_Ms

                ' This is the chord at depth h below the arc: 2·√(2Rh − h²) = √(8Rh − 4h²), with R
                ' = OuterRadius/1000. For the last slice h = Ro_P, which gives 2R·sin(theta/2),
                ' the full chord.
                lineModel.width = Math.Sqrt(8 * (OuterRadius / 1000) * (Ro_P - (Ro_Ms * loopIndex)) - (4 * (Ro_P - Ro_Ms * loopIndex) ^ 2))


                temp1 = lineModel.width / (hsub)
                _Ereff = MicrostripMath.ComputeEffectivePermittivity(_Er, temp1)
                lineModel.Ereff = _Ereff
                O = MicrostripMath.ComputeCharacteristicImpedance(_Ereff, temp1)
                lineModel.Value = O
                lineModel.node2 = node1
                node1 = node1 + 1
                lineModel.node1 = node1
                lineModel.partNumber = partNumber1
                partNumber1 = partNumber1 + 1
                lineModel.partType = Microstriplinee
                number = RadialStubArrayList.Add(lineModel)
                loopIndex = loopIndex - 1
            Loop While loopIndex >= 0
            ' The sector from the chord to the centre has length R − Ro_P = R·cos(theta/2) and is
            ' cut into 30 equal slices.
            length = ((OuterRadius / 1000) - Ro_P)
            Ro_Ms = length / 30
            loopIndex = 0
            Do
                lineModel = New partClass
                lineModel.length = Ro_Ms
                ' The width tapers linearly as 2·(length − i·Ro_Ms)·tan(theta/2). For theta 60 and
                ' OuterRadius 10, length ≈ 0.00866, so slice 0 is ≈ 0.01 (the chord) and slice 29
                ' is 2·0.000289·0.577 ≈ 0.00033.
                lineModel.width = (2 * (length - (loopIndex * Ro_Ms)) * Math.Tan(Math.PI * theta / 360))

                temp1 = lineModel.width / (hsub)
                _Ereff = MicrostripMath.ComputeEffectivePermittivity(_Er, temp1)
                lineModel.Ereff = _Ereff
                O = MicrostripMath.ComputeCharacteristicImpedance(_Ereff, temp1)
                lineModel.Value = O
                lineModel.node2 = node1
                node1 = node1 + 1
                lineModel.node1 = node1
                lineModel.partNumber = partNumber1
                partNumber1 = partNumber1 + 1
                lineModel.partType = Microstriplinee
                number = RadialStubArrayList.Add(lineModel)
                loopIndex = loopIndex + 1
            Loop While loopIndex <= 29

            ' Item 41 is the port, sitting on the last node of the chain.
            lineModel1.node1 = node1
            lineModel1.partNumber = partNumber1
            lineModel1.partType = Portt
            number = RadialStubArrayList.Add(lineModel1)

            ' t is 1+0j, the "1" in the denominator of the cascade step.
            t.re = 1
            t.im = 0

            ' Reflection starts at 1+0j, an ideal open, because the cascade works outward from the
            ' open end.
            S11p2.re = 1
            S11p2.im = 0
            ' Items 1 to 40 are the line sections; the open end (item 0) and the port (item 41)
            ' are skipped.
            For q = 1 To 40
                lineModel = RadialStubArrayList.Item(q)
                ' Every section is normalised to Frmmain.CharacteristicImpedance as the reference
                ' impedance.
                dummyZo = Frmmain.CharacteristicImpedance

                _frequency = frequency

                lineImpedance = lineModel.Value
                length = lineModel.length


                ' Phase constant 2π·f·√Ereff/c, with c = 299792458 and frequency used as given;
                ' temp is the section's electrical length in radians.
                temp1 = 2 * Math.PI * (_frequency) * (Math.Sqrt(lineModel.Ereff)) / (299792458.0)

                temp = temp1 * length


                ' Z = Zline/Z0 and Y is its reciprocal. With D = 2cos θ + j(Z + Y)sin θ, the
                ' section has S11 = S22 = j(Z − Y)sin θ/D and S21 = 2/D.
                upperZ = lineImpedance / dummyZo
                upperY = dummyZo / lineImpedance

                O = Math.Sin(temp)
                xArray.re = 2 * Math.Cos(temp)
                xArray.im = (upperZ + upperY) * O

                pArray.im = (upperZ - upperY) * O
                pArray.re = 0

                ' mArray is the section's S11.
                mArray = ComplexDiv(pArray, xArray)


                zArray.re = 2
                zArray.im = 0


                aArray = mArray
                ' multiArray is the section's S21.
                multiArray = ComplexDiv(zArray, xArray)
                Sprevious = multiArray

                ' multiArray2 becomes S21²·Γ, where Γ is the reflection accumulated so far.
                multiArray2 = ComplexMult(multiArray, multiArray)
                multiArray2 = ComplexMult(multiArray2, S11p2)


                stubArray = ComplexMult(aArray, S11p2)

                ' subArray is S11·Γ − 1, the denominator with its sign reversed.
                subArray = ComplexSub(stubArray, t)
                multiArray2 = ComplexDiv(multiArray2, subArray)

                ' The new Γ is S11 + S21²Γ/(1 − S11Γ), the input reflection of this section loaded
                ' by the previous Γ. Example: a matched slice (Z = Y = 1) gives S11 = 0 and S21 =
                ' e^(−jθ), so Γ only rotates by −2θ.
                S11p2 = ComplexSub(aArray, multiArray2)


            Next
            ' After all 40 steps, Γ at the port side is taken as the stub's S11.
            scattering(1, 1) = S11p2


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' MemberwiseClone copies every field, and the arrays, the label font and RadialStubArrayList
    ''' are then replaced with copies so that geometry or S-parameter edits on one instance do not
    ''' reach the other. The new ArrayList still holds the same partClass objects. portArray is not
    ''' replaced, so both instances share that list.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim copy As RadialStubClass = DirectCast(MemberwiseClone(), RadialStubClass)

        copy._Scattering = DirectCast(_Scattering.Clone(), ComplexNumber(,))
        copy._nodes = DirectCast(_nodes.Clone(), Integer())
        copy._Snode = DirectCast(_Snode.Clone(), Integer())
        copy._matrixNode = DirectCast(_matrixNode.Clone(), Integer())
        copy._picboxFont = DirectCast(_picboxFont.Clone(), Font)
        copy.pointArray = If(pointArray Is Nothing, Nothing, DirectCast(pointArray.Clone(), PointF()))
        copy.copperPourPointArray = If(copperPourPointArray Is Nothing, Nothing, DirectCast(copperPourPointArray.Clone(), PointF()))
        copy.RadialStubArrayList = If(RadialStubArrayList Is Nothing, Nothing, New ArrayList(RadialStubArrayList))

        Return copy
    End Function

End Class
End Namespace
