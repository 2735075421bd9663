' Holds the plot window's drawing state (scale, zoom, board size, mouse position, cursor flags)
' behind plain properties, and provides the routines that draw the back layer, mirror a board left
' to right and test part nodes for contact. Mirroring works on X values stored at ten times board
' units: each X becomes 10·W − X, plus a size term for most part types. ReverseCopperPour,
' ReverseJunction, ReverseDevice and ReverseComponent each rewrite their list in place, and a
' plain mirror or size-term mirror applied twice gives back the original X. ResetThePart,
' GetNodePosition and DoNodeCollision share one node-array layout: pad indices from 0 for
' footprint parts, port numbers 1 to 4 for plain parts.
Option Compare Text

Imports System
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms

Imports Selrorio.Frmmain
Imports PartLayout

Namespace Selrorio
Partial Public Class PlotWindow
    ''' <summary>
    ''' Starts at 1.0, the unscaled value.
    ''' </summary>
    Private _graphicScaleValue As Single = 1.0
    ''' <summary>
    ''' Exposed through graphicsItems; the setter swaps in a different list object, so anyone
    ''' holding the old reference keeps the old list.
    ''' </summary>
    Private _graphicsItemList As New ArrayList
    Public qPoints As Frmmain.PointPair
    Private _outlineRect As RectangleF
    Private _zoomLevel As Single = 1
    Private _picBoxSizeToBoardValue As Single
    Private _centerOfPicBoxYValue As Single
    Private _centerOfPicBoxXValue As Single
    ''' <summary>
    ''' Label font of size 8, whose family name is read from the resource string table.
    ''' </summary>
    Private _labelFont As New Font(ResourceStrings.GetString(14881), 8)
    Private _boardRectangleValue As New RectangleF()
    Private _partRect As New RectangleF()
    Private _picboxCursorEnabled As Boolean = False
    Private _verticalComponentFlag As Boolean = True
    Private _cbWidth As Single
    Private _cbHeight As Single
    Private _mouseYPosValue As Single
    Private _mouseXPosValue As Single
    Private _invalidateRectValue As RectangleF
    Private _circuitBoardWidthValue As Single
    Private _circuitBoardHeightValue As Single
    Private _collisionCount As Integer
    ''' <summary>
    ''' New Single(3, 1) gives four nodes by two coordinates, indices 0–3 and 0–1, reached through
    ''' the default nodePosition property.
    ''' </summary>
    Private _nodePositions(,) As Single = New Single(3, 1) {}
    Public pic As Image
    ''' <summary>
    ''' Same 4 by 2 shape as _nodePositions, but public.
    ''' </summary>
    Public _cursorNodePos(,) As Single = New Single(3, 1) {}

    ''' <summary>
    ''' Default property, so an instance can be indexed as obj(node, coordinate). The getter rounds
    ''' the stored Single with CInt (2.5 gives 2, 3.5 gives 4) and the setter can only store whole
    ''' numbers. Indices outside 0–3 or 0–1 throw IndexOutOfRangeException.
    ''' </summary>
    Default Public Property nodePosition(ByVal node As Integer, ByVal coordinate As Integer) As Integer
        Get
            Return CInt(_nodePositions(node, coordinate))
        End Get
        Set(ByVal value As Integer)
            _nodePositions(node, coordinate) = value
        End Set
    End Property

    Public Property circuitBoardHeight() As Single
        Get
            Return _circuitBoardHeightValue
        End Get
        Set(ByVal value As Single)
            _circuitBoardHeightValue = value
        End Set
    End Property

    Public Property circuitBoardWidth() As Single
        Get
            Return _circuitBoardWidthValue
        End Get
        Set(ByVal value As Single)
            _circuitBoardWidthValue = value
        End Set
    End Property

    Public Property graphicScale() As Single
        Get
            Return _graphicScaleValue
        End Get
        Set(ByVal value As Single)
            _graphicScaleValue = value
        End Set
    End Property

    Public Property graphicsItems() As ArrayList
        Get
            Return _graphicsItemList
        End Get
        Set(ByVal value As ArrayList)
            _graphicsItemList = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by _outlineRect; the property name and the field name differ but hold the same value.
    ''' </summary>
    Public Property oldRectangle() As RectangleF
        Get
            Return _outlineRect
        End Get
        Set(ByVal value As RectangleF)
            _outlineRect = value
        End Set
    End Property

    Public Property zoom() As Single
        Get
            Return _zoomLevel
        End Get
        Set(ByVal value As Single)
            _zoomLevel = value
        End Set
    End Property

    Public Property picBoxSizetoBoard() As Single
        Get
            Return _picBoxSizeToBoardValue
        End Get
        Set(ByVal value As Single)
            _picBoxSizeToBoardValue = value
        End Set
    End Property

    Public Property centerOfPicBoxY() As Single
        Get
            Return _centerOfPicBoxYValue
        End Get
        Set(ByVal value As Single)
            _centerOfPicBoxYValue = value
        End Set
    End Property

    Public Property centerOfPicBoxX() As Single
        Get
            Return _centerOfPicBoxXValue
        End Get
        Set(ByVal value As Single)
            _centerOfPicBoxXValue = value
        End Set
    End Property

    Public Property picboxFont() As Font
        Get
            Return _labelFont
        End Get
        Set(ByVal value As Font)
            _labelFont = value
        End Set
    End Property

    Public Property boardRectangle() As RectangleF
        Get
            Return _boardRectangleValue
        End Get
        Set(ByVal value As RectangleF)
            _boardRectangleValue = value
        End Set
    End Property

    ''' <summary>
    ''' DrawBackLayer forces this flag True while it draws and puts the earlier value back
    ''' afterwards.
    ''' </summary>
    Public Property picboxCursor() As Boolean
        Get
            Return _picboxCursorEnabled
        End Get
        Set(ByVal value As Boolean)
            _picboxCursorEnabled = value
        End Set
    End Property

    Public Property verticalComponent() As Boolean
        Get
            Return _verticalComponentFlag
        End Get
        Set(ByVal value As Boolean)
            _verticalComponentFlag = value
        End Set
    End Property

    Public Property CBWidth() As Single
        Get
            Return _cbWidth
        End Get
        Set(ByVal value As Single)
            _cbWidth = value
        End Set
    End Property

    Public Property CBHeight() As Single
        Get
            Return _cbHeight
        End Get
        Set(ByVal value As Single)
            _cbHeight = value
        End Set
    End Property

    Public Property mouseYPos() As Single
        Get
            Return _mouseYPosValue
        End Get
        Set(ByVal value As Single)
            _mouseYPosValue = value
        End Set
    End Property

    Public Property mouseXPos() As Single
        Get
            Return _mouseXPosValue
        End Get
        Set(ByVal value As Single)
            _mouseXPosValue = value
        End Set
    End Property

    Public Property invalidateRect() As RectangleF
        Get
            Return _invalidateRectValue
        End Get
        Set(ByVal value As RectangleF)
            _invalidateRectValue = value
        End Set
    End Property

    ''' <summary>
    ''' Draws the copper pour first, so components painted afterwards lie over it, and then every
    ''' part in partArray. The cursor flag and cursor mode are saved, forced to enabled and
    ''' CursorOff while the parts are drawn, and then restored, so drawComponent runs with no cursor
    ''' mode for this layer.
    ''' </summary>
    Public Sub DrawBackLayer(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal partArray As ArrayList, ByVal copperPour As CopperPourClass)
        Dim newArray As New ArrayList()
        Dim boardComponent As New partObjectClass


        copperPour.Draw(e, xScale, yScale, False, copperPour.copperArrayList, copperPour.boardArrayList, copperPour.viasArraylist, multipleViasArrayList)

        Dim currentPicboxCursor As Boolean = _picboxCursorEnabled
        _picboxCursorEnabled = True
        Dim cursorTypePrev As Frmmain.cursorType = cursorMode
        cursorMode = Frmmain.cursorType.CursorOff


        ' For Each casts each element to partObjectClass, so an element of any other type throws
        ' InvalidCastException.
        For Each boardComponent In partArray
            drawComponent(e, boardComponent, False, copperPourFlag, True, True)
        Next


        ' Restores both saved values once every part has been drawn.
        cursorMode = cursorTypePrev
        _picboxCursorEnabled = currentPicboxCursor

    End Sub
    ''' <summary>
    ''' Mirrors every copper and board polygon of the pour across the board width. Because
    ''' coordinates are stored at ten times board units, (W − X/10)·10 equals 10W − X. With W = 50
    ''' and X = 120 the point moves to 380, and mirroring 380 gives 120 again. Each entry must be a
    ''' PointF array with at least four elements; only its first four X values change and Y is kept.
    ''' </summary>
    Public Sub ReverseCopperPour(ByRef copperPour As CopperPourClass, ByVal circuitBoardWidth As Single)
        Dim points(3) As PointF
        Dim boardComponent As partObjectClass
        Dim I As Integer

        For I = 0 To copperPour.copperArrayList.Count - 1
            points = DirectCast(copperPour.copperArrayList(I), PointF())
            points(0).X = (circuitBoardWidth - points(0).X / 10) * 10
            points(1).X = (circuitBoardWidth - points(1).X / 10) * 10
            points(2).X = (circuitBoardWidth - points(2).X / 10) * 10
            points(3).X = (circuitBoardWidth - points(3).X / 10) * 10

            copperPour.copperArrayList(I) = points

        Next

        For I = 0 To copperPour.boardArrayList.Count - 1
            points = DirectCast(copperPour.boardArrayList(I), PointF())
            points(0).X = (circuitBoardWidth - points(0).X / 10) * 10
            points(1).X = (circuitBoardWidth - points(1).X / 10) * 10
            points(2).X = (circuitBoardWidth - points(2).X / 10) * 10
            points(3).X = (circuitBoardWidth - points(3).X / 10) * 10

            copperPour.boardArrayList(I) = points

        Next

        ' The vias of the pour passed in are mirrored with it. A layer switch passes each pour
        ' once, so every via is mirrored once.
        For I = 0 To copperPour.viasArraylist.Count - 1
            ' Vias move by positionX alone, with no length or width term.
            boardComponent = DirectCast(copperPour.viasArraylist(I), partObjectClass)
            boardComponent.part.positionX = (circuitBoardWidth - boardComponent.part.positionX / 10) * 10
            copperPour.viasArraylist(I) = boardComponent
        Next

    End Sub

    ''' <summary>
    ''' Counts how many of the four node slots hold a connection. Both 0 and −1 mean empty, and any
    ''' other value counts. For node1 = 5, node2 = −1, node3 = 0 and node4 = 9 the result is 2.
    ''' </summary>
    Public Function ReturnNoOfJoints(ByVal part As partClass) As Integer
        Dim noOfJoints As Integer
        If (part.node1 <> 0 And part.node1 <> -1) Then

            noOfJoints += 1
        End If
        If (part.node2 <> 0 And part.node2 <> -1) Then

            noOfJoints += 1
        End If
        If (part.node3 <> 0 And part.node3 <> -1) Then

            noOfJoints += 1
        End If
        If (part.node4 <> 0 And part.node4 <> -1) Then

            noOfJoints += 1
        End If
        Return noOfJoints
    End Function
    ''' <summary>
    ''' For junctions joined at exactly two nodes, exchanges node3 and node4. Both branches perform
    ''' the same swap, so the test only decides whether either slot holds a value. For example,
    ''' node3 = 7 and node4 = 0 become node3 = 0 and node4 = 7. A −1 in node3 is nonzero and also
    ''' triggers the swap. Junctions with one, three or four joints are not changed.
    ''' </summary>
    Public Sub ReverseJunction(ByRef boardComponents As ArrayList)
        Dim boardComponent As partObjectClass
        Dim temp As Integer
        Dim I As Integer

        For I = 0 To boardComponents.Count - 1
            boardComponent = DirectCast(boardComponents(I), partObjectClass)
            If (boardComponent.part.partType = Frmmain.Junctionn) Then
                If (ReturnNoOfJoints(boardComponent.part) = 2) Then
                    If (boardComponent.part.node3 <> 0) Then

                        temp = boardComponent.part.node4
                        boardComponent.part.node4 = boardComponent.part.node3
                        boardComponent.part.node3 = temp
                    ElseIf (boardComponent.part.node4 <> 0) Then
                        temp = boardComponent.part.node3
                        boardComponent.part.node3 = boardComponent.part.node4
                        boardComponent.part.node4 = temp
                    End If
                End If
                ' Only junction entries are written back; other entries are skipped.
                boardComponents(I) = boardComponent
            End If
        Next I
    End Sub
    ''' <summary>
    ''' Mirrors devices and antennas. Footprint parts move pad by pad. Other devices move positionX
    ''' using the size term: length when the part is horizontal, width when it is vertical.
    ''' </summary>
    Public Sub ReverseDevice(ByRef top As ArrayList, ByVal circuitBoardWidth As Single)
        Dim i As Integer
        Dim topPartObject As partObjectClass
        For i = 0 To top.Count - 1
            topPartObject = DirectCast(top(i), partObjectClass)
            If (topPartObject.part.partType = Frmmain.Devicee) Or (topPartObject.part.partType = Frmmain.Antennaa) Then
                If (topPartObject.part.footPrintFlag = True) Then
                    Dim pad As PadClass


                    For k = 0 To topPartObject.multipleDevice.padArray.padArrayList.Count - 1
                        pad = DirectCast(topPartObject.multipleDevice.padArray.padArrayList.Item(k), PadClass)
                        ' Only pads on layer 1 are mirrored; pads on any other layer keep their X.
                        Select Case pad.layerNumber
                            Case 1
                                ' RectangleF.X is the left edge, so the width is subtracted to
                                ' cover the mirrored span: 10W − X − 10·Width. With W = 50, X =
                                ' 100 and Width = 4 the new X is 360. The connection point and the
                                ' port-name position are mirrored as single points.
                                pad.rectangle.X = (circuitBoardWidth - pad.rectangle.X / 10 - pad.rectangle.Width) * 10
                                pad.connectionPoint.X = (circuitBoardWidth - pad.connectionPoint.X / 10) * 10
                                pad.portNamePos.X = (circuitBoardWidth - pad.portNamePos.X / 10) * 10
                                topPartObject.multipleDevice.padArray.padArrayList.Item(k) = pad
                        End Select
                        'Note that all layers are reversed only one layer and its siblarity layer is processed 

                    Next
                Else

                    If Not (topPartObject.part.orientationVertical) Then

                        ' Works out to 10W − X + 10000·length. With W = 50, X = 100 and length =
                        ' 0.002 the result is (50 − 10 + 2)·10 = 420.
                        topPartObject.part.positionX = (circuitBoardWidth - topPartObject.part.positionX / 10 + topPartObject.part.length * 1000) * 10
                    Else

                        topPartObject.part.positionX = (circuitBoardWidth - topPartObject.part.positionX / 10 + topPartObject.part.width * 1000) * 10
                    End If
                End If
            End If
            ' Every entry is written back, including parts of other types that were not changed.
            top(i) = topPartObject
        Next i
    End Sub
    ''' <summary>
    ''' Mirrors each non-device part according to its type, and part types not listed here are left
    ''' alone. Most cases use the same 10W − X form as ReverseDevice, plus length when the part is
    ''' horizontal or width when it is vertical.
    ''' </summary>
    Public Sub ReverseComponent(ByRef boardComponent As ArrayList, ByVal circuitBoardWidth As Single)
        Dim tempSpace As Single
        For Each part As partObjectClass In boardComponent
            Select Case part.part.partType
                Case Frmmain.Microstriplinee, Frmmain.Viass, Frmmain.Microstripcoupledd, Frmmain.Wiree, Frmmain.Lumpedd

                    If Not (part.part.orientationVertical) Then
                        part.part.positionX = (circuitBoardWidth - part.part.positionX / 10 + part.part.length * 1000) * 10
                    Else
                        part.part.positionX = (circuitBoardWidth - part.part.positionX / 10 + part.part.width * 1000) * 10
                    End If

                ' Horizontal ports and labels also mirror their first node position and swap
                ' rotation code 3 with 7; every other rotation code stays the same. Vertical ports
                ' and labels only move positionX.
                Case Frmmain.Portt, Frmmain.Labell
                    If Not (part.part.orientationVertical) Then
                        part.part.positionX = (circuitBoardWidth - part.part.positionX / 10 + part.part.length * 1000) * 10
                        part.part.nodePosition1.X = (circuitBoardWidth - part.part.nodePosition1.X / 10) * 10

                        If part.part.rotation = 7 Then
                            part.part.rotation = 3
                        ElseIf part.part.rotation = 3 Then
                            part.part.rotation = 7
                        End If

                    Else

                        part.part.positionX = (circuitBoardWidth - part.part.positionX / 10 + part.part.width * 1000) * 10

                    End If
                Case Frmmain.Openn, Frmmain.Closedd

                    ' The offset here comes from the current xScale and the zoom of LayoutBoxMain,
                    ' not from the part's own size, so the result depends on the zoom at the time
                    ' of the call. RotatePart is then applied twice to horizontal parts; vertical
                    ' parts are only moved.
                    tempSpace = 16 * xScale * LayoutBoxMain.zoom
                    part.part.positionX = (circuitBoardWidth - part.part.positionX / 10 + (tempSpace)) * 10

                    If Not (part.part.orientationVertical) Then 'needsto be rotated twice!
                        BoardOperations.RotatePart(part)
                        BoardOperations.RotatePart(part)
                    End If

                Case Frmmain.Junctionn

                    ' Junctions always use width, whatever their orientation.
                    part.part.positionX = (circuitBoardWidth - part.part.positionX / 10 + part.part.width * 1000) * 10

                Case Frmmain.DiagonalMicrostriplinee
                    part.part.positionX = (circuitBoardWidth - part.part.positionX / 10 + part.part.length * 1000) * 10

                    ' Corner offsets are mirrored by negating X and swapping partners. Vertical
                    ' lines pair point1 with point2 and point3 with point4. For example, point1.X
                    ' = 3 and point2.X = −5 become point1.X = 5 and point2.X = −3.
                    If (part.part.orientationVertical = True) Then
                        tempSpace = -part.part.point1.X
                        part.part.point1.X = -part.part.point2.X
                        part.part.point2.X = tempSpace

                        tempSpace = -part.part.point3.X
                        part.part.point3.X = -part.part.point4.X
                        part.part.point4.X = tempSpace

                    Else

                        ' Horizontal lines pair point1 with point3 and point2 with point4,
                        ' negating X in the same way. They then also swap Y within each pair, so
                        ' each point takes its partner's whole position, mirrored.
                        tempSpace = -part.part.point1.X
                        part.part.point1.X = -part.part.point3.X
                        part.part.point3.X = tempSpace

                        tempSpace = -part.part.point2.X
                        part.part.point2.X = -part.part.point4.X
                        part.part.point4.X = tempSpace

                        tempSpace = part.part.point3.Y
                        part.part.point3.Y = part.part.point1.Y
                        part.part.point1.Y = tempSpace

                        tempSpace = part.part.point4.Y
                        part.part.point4.Y = part.part.point2.Y
                        part.part.point2.Y = tempSpace

                    End If
                ' Radial stubs move with no size term in either orientation. Only horizontal stubs
                ' are turned.
                Case Frmmain.Radial_Stubb
                    If (part.part.orientationVertical) Then

                        part.part.positionX = (circuitBoardWidth - part.part.positionX / 10) * 10
                    Else
                        part.part.positionX = (circuitBoardWidth - part.part.positionX / 10) * 10
                        ' Adding 4 and then taking 8 away when the result is above 8 maps code 3
                        ' to 7, 5 to 1, 7 to 3 and 8 to 4.
                        part.part.rotation = part.part.rotation + 4
                        If part.part.rotation > 8 Then
                            part.part.rotation = part.part.rotation - 8
                        End If
                        ' Codes 1 and 5 set the stub vertical and codes 3 and 7 set it horizontal.
                        ' Any other code leaves orientationVertical as it was.
                        Select Case part.part.rotation
                            Case 1, 5
                                part.part.orientationVertical = True
                            Case 3, 7
                                part.part.orientationVertical = False
                        End Select

                        ' Called only after rotation and orientation have both been updated.
                        part.radialStub.RotateStub(part.part)

                    End If
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Footprint parts return their pad count. Subcircuits return the largest count among their
    ''' children, found recursively, or 0 when they are empty. Plain parts return a fixed 4 when
    ''' forNodesFlag is True and their numberOfPorts otherwise. For example, a subcircuit holding a
    ''' three-pad footprint and a two-port plain part returns 3 with the flag False and 4 with it
    ''' True.
    ''' </summary>
    Public Function PartNumberOfNodes(ByVal part As partObjectClass, ByVal forNodesFlag As Boolean) As Integer
        Dim numberOfNodes As Integer

        If (PartPlacement.IsFootprintPart(part.part)) Then

            numberOfNodes = part.multipleDevice.padArray.padArrayList.Count
        ElseIf (part.part.partType = Frmmain.Subcircuitt) Then
            Dim subcircuitPart As partObjectClass
            For i = 0 To part.multipleDevice.partArray.Count - 1
                subcircuitPart = DirectCast(part.multipleDevice.partArray(i), partObjectClass)
                numberOfNodes = Math.Max(numberOfNodes, PartNumberOfNodes(subcircuitPart, forNodesFlag))
                part.multipleDevice.partArray(i) = subcircuitPart
            Next
        Else
            If (forNodesFlag = True) Then
                numberOfNodes = 4
            Else
                numberOfNodes = part.part.numberOfPorts
            End If
        End If

        Return numberOfNodes
    End Function

    ''' <summary>
    ''' Sets every node marker of a part back to the inactive colour. Footprint pads also clear
    ''' padCollisionDoneFlag, and subcircuits reset each child recursively. Plain parts reset all
    ''' four node colours, whatever their numberOfPorts.
    ''' </summary>
    Public Sub ResetThePart(ByRef part As partObjectClass)
        If PartPlacement.IsFootprintPart(part.part) Then
            Dim pad As PadClass
            For k = 0 To part.multipleDevice.padArray.padArrayList.Count - 1
                pad = DirectCast(part.multipleDevice.padArray.padArrayList(k), PadClass)
                pad.padCollisionDoneFlag = False
                pad.nodeColour = connectingCrossesInactive
                part.multipleDevice.padArray.padArrayList(k) = pad
            Next
        ElseIf (part.part.partType = Frmmain.Subcircuitt) Then
            Dim subCircuitPart As partObjectClass

            For i = 0 To part.multipleDevice.partArray.Count - 1
                subCircuitPart = DirectCast(part.multipleDevice.partArray(i), partObjectClass)
                ResetThePart(subCircuitPart)
                part.multipleDevice.partArray(i) = subCircuitPart
            Next
        Else
            part.part.nodeColour1 = connectingCrossesInactive
            part.part.nodeColour2 = connectingCrossesInactive
            part.part.nodeColour3 = connectingCrossesInactive
            part.part.nodeColour4 = connectingCrossesInactive
        End If
    End Sub
    ''' <summary>
    ''' Copies where the part's nodes sit into nodePosition. Footprint parts fill indices from 0,
    ''' one per pad. Plain parts fill slots 1 to 4 and leave slot 0 as it was, so the array needs at
    ''' least as many elements as there are pads, or five.
    ''' </summary>
    Public Sub GetNodePosition(ByRef currentpartObject As partObjectClass, ByRef nodePosition() As PointF, ByVal noOfNodes As Integer)
        If PartPlacement.IsFootprintPart(currentpartObject.part) Then

            Dim pad As PadClass
            For k = 0 To currentpartObject.multipleDevice.padArray.padArrayList.Count - 1
                pad = DirectCast(currentpartObject.multipleDevice.padArray.padArrayList(k), PadClass)
                If (pad.crossPosition <> Frmmain.CrossPostionEnum.none) Then
                    nodePosition(k) = pad.connectionPoint
                Else
                    ' A pad with no cross position gets a point far outside any board, so a later
                    ' distance test will not match it.
                    nodePosition(k).X = -100000000.0F
                    nodePosition(k).Y = -100000000.0F
                End If
            Next
        Else
            nodePosition(1) = currentpartObject.part.nodePosition1
            nodePosition(2) = currentpartObject.part.nodePosition2
            nodePosition(3) = currentpartObject.part.nodePosition3
            nodePosition(4) = currentpartObject.part.nodePosition4
        End If
    End Sub
    ''' <summary>
    ''' Tests the node of partObj at nodePosition (its node number is nodeNumber) against the nodes
    ''' of currentpartObject. Each contact is recorded in the node array and the touched marker is
    ''' set to the active colour. Returns True when at least one node of currentpartObject matched.
    ''' </summary>
    Public Function DoNodeCollision(ByRef partObj As partObjectClass, ByRef node() As nodeData, ByVal nodePosition As PointF, ByVal nodeNumber As Integer) As Boolean 'Entered node has not been connected
        Dim collision As Boolean
        Dim collisionRect As New RectangleF
        Dim collisionRect2 As New RectangleF
        Dim size As Single

        Dim hasCollided As Boolean

        ' Both test rectangles have sides of connectingCrosses·xScale·10 and are placed with the
        ' same offset from their node point. Whether they overlap therefore depends only on how
        ' far apart the two points are.
        size = Frmmain.connectingCrosses * xScale * 10
        collisionRect.Width = size
        collisionRect.Height = size

        collisionRect2.Width = size
        collisionRect2.Height = size
        collisionRect2.X = nodePosition.X - size
        collisionRect2.Y = nodePosition.Y + size

        ' Every pad is tested, connected or not. A match is recorded at node(k), using the pad
        ' index from 0.
        If (PartPlacement.IsFootprintPart(currentpartObject.part)) Then  'A device has more than two ports (ie a multiple node point or device) 

            Dim pad As PadClass
            For k = 0 To currentpartObject.multipleDevice.padArray.padArrayList.Count - 1
                pad = DirectCast(currentpartObject.multipleDevice.padArray.padArrayList(k), PadClass)

                collisionRect.X = pad.connectionPoint.X - size
                collisionRect.Y = pad.connectionPoint.Y + size
                If (collisionDetect(collisionRect, collisionRect2) = True) Then

                    pad.nodeColour = connectingCrossesActive
                    node(k).currentPartPadNodeNumber = k
                    node(k).deviceFootPrintFlag = True
                    node(k).currentPartPortNumber = pad.portNumber
                    node(k).partNumber = partObj.part.partNumber
                    node(k).padNumber = k
                    node(k).partNode = nodeNumber
                    ' The port number of partObj is recorded only when partObj is not a footprint
                    ' part.
                    If Not (PartPlacement.IsFootprintPart(partObj.part)) Then
                        node(k).partPortNumber = partObj.part.portNumber(nodeNumber)
                    End If
                    node(k).currentpartNode = pad.nodeNumber
                    ' PasteCounter is stored as the subcircuit index of the current part.
                    node(k).currentPartSubcircuitIndex = PasteCounter
                    node(k).currentPartNumber = currentpartObject.part.partNumber
                    node(k).hasCollided = True
                    hasCollided = True

                End If
            Next ' k

        Else
            ' For plain parts, only ports 1 to numberOfPorts are checked. A port is skipped when
            ' its node value is nonzero, so connected ports, and ports holding −1, are not matched
            ' again.
            For nodeNumberO = 1 To currentpartObject.part.numberOfPorts 'Which port of currenntPartObject has collided

                ' Reset for each port, so a match on one port does not carry over to the next.
                collision = False
                Select Case nodeNumberO
                    Case 1
                        If (currentpartObject.part.node1 = 0) Then

                            collisionRect.X = currentpartObject.part.nodePosition1.X - size
                            collisionRect.Y = currentpartObject.part.nodePosition1.Y + size
                            If (collisionDetect(collisionRect, collisionRect2) = True) Then
                                currentpartObject.part.nodeColour1 = connectingCrossesActive
                                collision = True
                            End If
                        End If
                    Case 2
                        If (currentpartObject.part.node2 = 0) Then

                            collisionRect.X = currentpartObject.part.nodePosition2.X - size
                            collisionRect.Y = currentpartObject.part.nodePosition2.Y + size
                            If (collisionDetect(collisionRect, collisionRect2) = True) Then
                                currentpartObject.part.nodeColour2 = connectingCrossesActive
                                collision = True
                            End If
                        End If

                    Case 3
                        If (currentpartObject.part.node3 = 0) Then
                            collisionRect.X = currentpartObject.part.nodePosition3.X - size
                            collisionRect.Y = currentpartObject.part.nodePosition3.Y + size
                            If (collisionDetect(collisionRect, collisionRect2) = True) Then
                                currentpartObject.part.nodeColour3 = connectingCrossesActive
                                collision = True
                            End If
                        End If

                    Case 4
                        If (currentpartObject.part.node4 = 0) Then
                            collisionRect.X = currentpartObject.part.nodePosition4.X - size
                            collisionRect.Y = currentpartObject.part.nodePosition4.Y + size
                            If (collisionDetect(collisionRect, collisionRect2) = True) Then
                                currentpartObject.part.nodeColour4 = connectingCrossesActive
                                collision = True
                            End If
                        End If
                End Select

                ' Results are stored by port number, 1 to 4, so node needs at least numberOfPorts
                ' + 1 elements.
                If (collision = True) Then
                    node(nodeNumberO).currentPartPortNumber = partObj.part.portNumber(nodeNumberO)
                    node(nodeNumberO).partNumber = partObj.part.partNumber
                    node(nodeNumberO).partNode = nodeNumber
                    If Not (PartPlacement.IsFootprintPart(partObj.part)) Then
                        node(nodeNumberO).partPortNumber = partObj.part.portNumber(nodeNumber)
                    End If
                    node(nodeNumberO).currentPartPortNumber = currentpartObject.part.portNumber(nodeNumberO)
                    node(nodeNumberO).currentpartNode = nodeNumberO
                    node(nodeNumberO).currentPartSubcircuitIndex = PasteCounter
                    node(nodeNumberO).currentPartNumber = currentpartObject.part.partNumber

                    node(nodeNumberO).deviceFootPrintFlag = False
                    node(nodeNumberO).hasCollided = True
                    hasCollided = True

                End If
            Next ' nodeNumber
        End If
        ' Still False when no pad or port matched.
        Return hasCollided
    End Function
End Class
End Namespace
