' Sets lumped-part sizes from a footprint name, turns parts on the board, flattens subcircuits
' into one device and renumbers the nodes shared by ports and parts. It also holds small helpers
' for points, rectangles, file names and complex-number text. Footprint sizes are written into the
' shared Frmmain.lumped record. The rectangle union works in the scale held by Frmmain.partScale.
' Option Compare Text makes the string Select Case in SetLumpedDimensions ignore case.
Option Compare Text

Imports Microsoft.Win32
Imports System.Text
Imports System.Math
Imports System.Deployment.Application
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports LogicNP.CryptoLicensing
Imports Selrorio


Namespace PartLayout
Partial Module BoardOperations

    ''' <summary>
    ''' The first footprint case takes the caller's sizes, and each later case loads a fixed preset.
    ''' Each case gives values in millimetres, and the division at the end turns them into metres,
    ''' so 0.6 becomes 0.0006.
    ''' </summary>
    Public Sub SetLumpedDimensions(ByVal footPrint As String, ByVal width As Single, ByVal length As Single, ByVal length2 As Single)

        Select Case footPrint
            Case ResourceStrings.GetString(11660)
                Frmmain.lumped.length = length
                Frmmain.lumped.width = width
                Frmmain.lumped.length2 = length2
                Frmmain.lumped.footPrint = footPrint
                ' The second length may not exceed the main length. For example, length 1.0 with
                ' length2 1.2 shows the message, then stores 1.0, which is 0.001 after conversion.
                If length2 > length Then
                    ChartUtilities.ShowMessage(ResourceStrings.GetString(54351))
                    Frmmain.lumped.length2 = length
                End If

            Case ResourceStrings.GetString(11669)
                Frmmain.lumped.length = 0.6
                Frmmain.lumped.width = 0.3
                Frmmain.lumped.length2 = 0.3
                Frmmain.lumped.footPrint = footPrint

            Case ResourceStrings.GetString(11690)
                Frmmain.lumped.length = 1.0
                Frmmain.lumped.width = 0.6
                Frmmain.lumped.length2 = 0.5
                Frmmain.lumped.footPrint = footPrint

            Case ResourceStrings.GetString(11711)
                Frmmain.lumped.length = 1.5
                Frmmain.lumped.width = 0.9
                Frmmain.lumped.length2 = 0.9
                Frmmain.lumped.footPrint = footPrint

            Case ResourceStrings.GetString(11732)
                Frmmain.lumped.length = 2.0
                Frmmain.lumped.width = 1.3
                Frmmain.lumped.length2 = 1.2
                Frmmain.lumped.footPrint = footPrint

            Case ResourceStrings.GetString(11753)
                Frmmain.lumped.length = 2.5
                Frmmain.lumped.width = 2.2
                Frmmain.lumped.length2 = 1.4
                Frmmain.lumped.footPrint = footPrint

            Case ResourceStrings.GetString(11774)
                Frmmain.lumped.length = 3.0
                Frmmain.lumped.width = 1.6
                Frmmain.lumped.length2 = 2.0
                Frmmain.lumped.footPrint = footPrint

            Case ResourceStrings.GetString(54412)
                Frmmain.lumped.length = 3.0
                Frmmain.lumped.width = 2.6
                Frmmain.lumped.length2 = 2.0
                Frmmain.lumped.footPrint = footPrint

            Case ResourceStrings.GetString(54433)
                Frmmain.lumped.length = 4.6
                Frmmain.lumped.width = 4.8
                Frmmain.lumped.length2 = 2.0
                Frmmain.lumped.footPrint = footPrint

            Case ResourceStrings.GetString(11816)
                Frmmain.lumped.length = 5.0
                Frmmain.lumped.width = 2.8
                Frmmain.lumped.length2 = 3.8
                Frmmain.lumped.footPrint = footPrint

            Case ResourceStrings.GetString(11837)
                Frmmain.lumped.length = 6.3
                Frmmain.lumped.width = 3.5
                Frmmain.lumped.length2 = 3.8
                Frmmain.lumped.footPrint = footPrint

        End Select
        ' convert to m
        Frmmain.lumped.length = Frmmain.lumped.length / 1000
        Frmmain.lumped.width = Frmmain.lumped.width / 1000
        Frmmain.lumped.length2 = Frmmain.lumped.length2 / 1000
    End Sub

    ''' <summary>
    ''' Parts that only flip between vertical and horizontal just toggle their flag. The other parts
    ''' step rotation by 2 through 1, 3, 5, 7 and then wrap to 1. An even starting value such as 8
    ''' goes to 10 and then wraps to 1, joining the odd cycle.
    ''' </summary>
    Public Sub RotatePart(ByRef partObject As partObjectClass)
        Select Case partObject.part.partType
            Case Frmmain.Lumpedd, Frmmain.Microstriplinee, Frmmain.Microstripcoupledd, Frmmain.Viass, Frmmain.Wiree
                partObject.part.orientationVertical = Not partObject.part.orientationVertical
            Case Frmmain.Openn, Frmmain.Closedd, Frmmain.Portt, Frmmain.Labell
                partObject.part.rotation = partObject.part.rotation + 2
                If partObject.part.rotation > 8 Then
                    partObject.part.rotation = 1
                End If
                ' Only rotations 1 and 5 set vertical, and only 3 and 7 set horizontal. Any other
                ' value leaves the flag as it was.
                Select Case partObject.part.rotation
                    Case 1, 5
                        partObject.part.orientationVertical = True
                    Case 3, 7
                        partObject.part.orientationVertical = False
                End Select
            Case Frmmain.Devicee, Frmmain.Antennaa, Frmmain.IdealTransformerr, Frmmain.MutualInductorss

                partObject.part.rotation = partObject.part.rotation + 2
                If partObject.part.rotation > 8 Then
                    partObject.part.rotation = 1
                End If
                ' A footprint part is replaced by the object FootprintTools.RotatePart returns.
                ' Because the parameter is ByRef, the caller sees the new object, and its flag is
                ' toggled instead of being set from the rotation.
                If partObject.part.footPrintFlag Then
                    partObject = FootprintTools.RotatePart(partObject)
                    partObject.part.orientationVertical = Not partObject.part.orientationVertical
                Else

                    Select Case partObject.part.rotation
                        Case 1, 5
                            partObject.part.orientationVertical = True
                        Case 3, 7
                            partObject.part.orientationVertical = False
                    End Select
                End If
            Case Frmmain.Radial_Stubb
                partObject.part.rotation = partObject.part.rotation + 2
                If partObject.part.rotation > 8 Then
                    partObject.part.rotation = 1
                End If
                Select Case partObject.part.rotation
                    Case 1, 5
                        partObject.part.orientationVertical = True
                    Case 3, 7
                        partObject.part.orientationVertical = False
                End Select
                ' This runs after rotation and orientation are updated, so the stub is handed the
                ' part's new state.
                partObject.radialStub.RotateStub(partObject.part)

            Case Frmmain.DiagonalMicrostriplinee


                partObject.part.rotation = partObject.part.rotation + 2
                Dim temppoint As PointF
                If partObject.part.rotation > 8 Then
                    partObject.part.rotation = 1
                End If
                Select Case partObject.part.rotation
                    Case 1, 5
                        partObject.part.orientationVertical = True
                        partObject.part.RotateDiagonalMicrostripline()
                        Frmmain.diagonalMicrostripline.AdjustVertical(partObject, True)
                    ' For the horizontal positions, the two node positions are swapped before the
                    ' line is turned and adjusted. The vertical positions keep the node order.
                    Case 3, 7
                        partObject.part.orientationVertical = False
                        temppoint = partObject.part.nodePosition1
                        partObject.part.nodePosition1 = partObject.part.nodePosition2
                        partObject.part.nodePosition2 = temppoint
                        partObject.part.RotateDiagonalMicrostripline()
                        Frmmain.diagonalMicrostripline.AdjustHorizontal(partObject, True)
                End Select

        End Select

    End Sub

    ''' <summary>
    ''' Maps (x, y) to (-y, x), a quarter turn counter-clockwise with y pointing up. For example,
    ''' (2, 1) becomes (-1, 2). On a y-down screen the same turn looks clockwise.
    ''' </summary>
    Public Function RotatePointNinety(ByVal point As PointF) As PointF

        Dim rotated As PointF

        rotated.X = -point.Y
        rotated.Y = point.X

        RotatePointNinety = rotated
    End Function

    ''' <summary>
    ''' Takes the last "j", or the last "i" if there is none, as the end of the number, then splits
    ''' at the last "+", or the last "-" if there is none. Example: "50-25j" gives re 50, im -25;
    ''' "50 + 25i" gives re 50, im 25; "-25j" gives re 0, im -25. Either letter may be a capital.
    ''' Text with neither letter gives 0 + 0j.
    ''' </summary>
    Public Function ParseComplexNumber(ByVal text As String) As ComplexNumbersModule.ComplexNumber
        Dim location As Integer

        Dim value As String
        Dim tempText As String

        Dim complexImpedance As ComplexNumbersModule.ComplexNumber

        If LCase(text).Contains("j") Or LCase(text).Contains("i") Then
            value = LCase(text)
            location = InStrRev(value, "j")
            If location = 0 Then
                location = InStrRev(value, "i")
            End If
            ' Anything after the chosen letter is dropped, and the sign search works only on the
            ' text before it.
            value = Strings.Left(value, location - 1)
            ' A number with no sign is read as zero. For example, "25j" gives 0 + 0j, not 0 + 25j.
            If InStrRev(value, "+") = 0 And InStrRev(value, "-") = 0 Then
                complexImpedance.re = 0.0
                complexImpedance.im = 0.0

            Else
                ' A "+" is preferred to a "-" even when the "-" comes later. For example,
                ' "-50+25j" splits at the "+" and gives re -50, im 25.
                location = InStrRev(value, "+")
                If location = 0 Then
                    location = InStrRev(value, "-")
                End If

                tempText = Strings.Left(value, location - 1)

                complexImpedance.re = Val(tempText)
                ' The kept text starts with the sign character, so Val reads "-25" as negative.
                ' Val skips spaces, which is why "50 + 25i" still gives 25.
                tempText = Strings.Right(value, Len(value) - location + 1)

                complexImpedance.im = Val(tempText)

            End If

            Return complexImpedance
        Else
            complexImpedance.re = 0.0
            complexImpedance.im = 0.0
        End If
        ' Only the branch without a "j" or "i" reaches this assignment, because the other branch
        ' has already returned.
        ParseComplexNumber = complexImpedance
    End Function

    ''' <summary>
    ''' The check ignores case. Example: "Board" with ".pcb" gives "Board.pcb", and "Board.PCB"
    ''' comes back unchanged. A match anywhere in the name counts, not only at the end.
    ''' </summary>
    Public Function AppendIfMissing(ByVal myString As String, ByVal myPath As String) As String
        Dim extractedFileName As String
        extractedFileName = myString.ToLower

        ' An empty suffix is always found, so the name comes back unchanged.
        If extractedFileName.Contains(myPath.ToLower) = False Then
            extractedFileName = myString & myPath
        Else
            extractedFileName = myString
        End If

        AppendIfMissing = extractedFileName
    End Function

    ''' <summary>
    ''' LastIndexOf gives -1 when there is no backslash, and then the whole string is returned.
    ''' "C:\a\b.txt" has its last backslash at index 4, so the last 10 - 4 - 1 = 5 characters,
    ''' "b.txt", are kept. A trailing backslash yields an empty string.
    ''' </summary>
    Public Function GetLastSegment(ByVal absoluteName As String) As String
        Dim index As Integer = absoluteName.LastIndexOf("\")
        Return Strings.Right(absoluteName, Len(absoluteName) - index - 1)
    End Function

    ''' <summary>
    ''' Each rectangle's X and Y are treated as its maximum corner. Width and height are unscaled,
    ''' and multiplying them by partScale reaches the minimum corner. With partScale 2, A (10, 10,
    ''' 3, 2) spans x 4..10 and y 6..10. B (12, 8, 1, 1) spans x 10..12 and y 6..8. The result is X
    ''' 12, Y 10, width 4, height 2.
    ''' </summary>
    Public Function UnionBounds(ByVal testBoundsrect As RectangleF, ByVal temprect As RectangleF) As RectangleF
        Dim modBounds As RectangleF
        Dim min As PointF
        Dim max As PointF
        max.X = testBoundsrect.X
        max.Y = testBoundsrect.Y
        min.X = testBoundsrect.X - testBoundsrect.Width * Frmmain.partScale
        min.Y = testBoundsrect.Y - testBoundsrect.Height * Frmmain.partScale
        Dim min1 As PointF
        Dim max1 As PointF
        max1.X = temprect.X
        max1.Y = temprect.Y
        min1.X = temprect.X - temprect.Width * Frmmain.partScale
        min1.Y = temprect.Y - temprect.Height * Frmmain.partScale

        min1.X = Math.Min(min.X, min1.X)
        min1.Y = Math.Min(min.Y, min1.Y)
        max1.X = Math.Max(max.X, max1.X)
        max1.Y = Math.Max(max.Y, max1.Y)
        modBounds.Width = (max1.X - min1.X) / Frmmain.partScale
        modBounds.Height = (max1.Y - min1.Y) / Frmmain.partScale
        modBounds.X = max1.X
        modBounds.Y = max1.Y

        UnionBounds = modBounds
    End Function


    ''' <summary>
    ''' Clears each pad's offset flag and port number. Each pad is written back into the list after
    ''' it is changed, so the change is kept whether PadClass is a value type or a reference type.
    ''' </summary>
    Public Sub ResetPadState(ByRef partObject As partObjectClass)
        ' used to reset the pads of the device object
        Dim padClass1 As PadClass
        Dim i As Integer

        For i = 0 To partObject.multipleDevice.padArray.padArrayList.Count - 1
            padClass1 = partObject.multipleDevice.padArray.padArrayList(i)
            padClass1.offsetNodePositionFlag = False
            padClass1.portNumber = 0
            partObject.multipleDevice.padArray.padArrayList(i) = padClass1
        Next i

    End Sub

    ''' <summary>
    ''' Only the top level of the list is checked, and the loop always runs to the end. An empty
    ''' list gives False.
    ''' </summary>
    Public Function HasSubcircuit(ByRef partArray As ArrayList) As Boolean
        HasSubcircuit = False
        Dim tempPartObject As partObjectClass
        For Each tempPartObject In partArray
            If tempPartObject.part.partType = Frmmain.Subcircuitt Then
                HasSubcircuit = True
            End If
        Next

    End Function

    ''' <summary>
    ''' Builds a new object whose part list holds clones of the subcircuit's parts. A nested
    ''' subcircuit is replaced by clones of its own children, so one level is flattened and the
    ''' nested subcircuit itself is not added.
    ''' </summary>
    Public Function CloneDevice(ByRef subCircuitObject As partObjectClass) As partObjectClass
        ' returns a part object field as a device
        Dim tempSubCircuitSingleDevice As New partObjectClass
        Dim tempPartObject As partObjectClass
        Dim tempChildObject As partObjectClass
        With subCircuitObject
            For Each tempPartObject In .multipleDevice.partArray
                Dim tempNewPartObject As New partObjectClass
                If tempPartObject.part.partType = Frmmain.Subcircuitt Then
                    ' head down to the next level
                    For Each tempChildObject In tempPartObject.multipleDevice.partArray

                        tempNewPartObject = tempChildObject.Clone
                        ' Copies onto the clone only those pad offset flags that are set. Clone
                        ' already decides the flags that are not set.
                        If tempChildObject.part.partType = Frmmain.Devicee And tempChildObject.part.footPrintFlag Then
                            For i As Integer = 0 To tempChildObject.multipleDevice.padArray.padArrayList.Count - 1
                                Dim tempPad As PadClass = tempChildObject.multipleDevice.padArray.padArrayList(i)
                                Dim tempPad1 As PadClass = tempNewPartObject.multipleDevice.padArray.padArrayList(i)
                                If tempPad.offsetNodePositionFlag Then
                                    tempPad1.offsetNodePositionFlag = True
                                    tempNewPartObject.multipleDevice.padArray.padArrayList(i) = tempPad1
                                End If
                            Next
                        End If
                        ' Every clone goes through FillPartsRecursive with True before it is added
                        ' to the new list.
                        FillPartsRecursive(tempNewPartObject, True)
                        tempSubCircuitSingleDevice.multipleDevice.partArray.Add(tempNewPartObject)

                    Next

                Else
                    tempNewPartObject = tempPartObject.Clone
                    FillPartsRecursive(tempNewPartObject, True)
                    tempSubCircuitSingleDevice.multipleDevice.partArray.Add(tempNewPartObject)
                End If
            Next

            ' The first device of the source is reused, so the source must have at least one
            ' device, or indexing fails.
            Dim tempdevice As DeviceClass = .multipleDevice.deviceArray(0)
            tempSubCircuitSingleDevice.multipleDevice.deviceArray.Add(tempdevice)
        End With
        CloneDevice = tempSubCircuitSingleDevice
    End Function

    ''' <summary>
    ''' Gives each port that shares a positive node with another part a fresh negative node, and
    ''' gives the same number to that part's matching node or pad. Numbers start at -1 and count
    ''' down, so each matched pair gets a node no other pair uses. For example, a port on node 5 and
    ''' a part whose node2 is 5 both become -1, and the next match gets -2.
    ''' </summary>
    Public Sub RenumberNodes(ByRef partArray As ArrayList)

        Dim iterate As Integer = -1
        Dim tempPartObject As partObjectClass
        Dim tempPart As partObjectClass
        Dim tempPad As PadClass
        Dim partIndex As Integer
        Dim padIndex As Integer
        Dim portIndex As Integer
        Dim subIndex As Integer
        Dim lastSubIndex As Integer
        With partArray
            For partIndex = 0 To partArray.Count - 1
                tempPartObject = partArray(partIndex)
                tempPart = tempPartObject
                ' For a subcircuit, each child is checked in turn. For any other part, the single
                ' pass uses the part itself. Ports are always searched in the top-level list only.
                If tempPartObject.part.partType = Frmmain.Subcircuitt Then
                    lastSubIndex = tempPartObject.multipleDevice.partArray.Count - 1
                Else
                    lastSubIndex = 0
                End If
                For subIndex = 0 To lastSubIndex
                    If tempPartObject.part.partType = Frmmain.Subcircuitt Then
                        tempPart = tempPartObject.multipleDevice.partArray(subIndex)
                    End If
                    If tempPart.part.partType = Frmmain.Devicee And tempPart.part.footPrintFlag Then


                        For padIndex = 0 To tempPart.multipleDevice.padArray.padArrayList.Count - 1
                            tempPad = tempPart.multipleDevice.padArray.padArrayList(padIndex)
                            For portIndex = 0 To partArray.Count - 1
                                Dim tempPortObject As partObjectClass = partArray(portIndex)
                                ' A footprint device is kept from matching itself by comparing
                                ' part numbers. The other branch does this by object identity.
                                If tempPart.part.partNumber <> tempPortObject.part.partNumber Then
                                    ' Once a pad is renumbered its node is negative, so no later
                                    ' port can match it. Each pad therefore pairs with at most one
                                    ' port.
                                    If tempPortObject.part.partType = Frmmain.Portt And tempPortObject.part.node1 = tempPad.node And tempPad.node > 0 Then
                                        ' disconnect ground
                                        tempPortObject.part.node1 = iterate
                                        tempPad.node = iterate
                                        iterate = iterate - 1
                                    End If
                                End If
                                partArray(portIndex) = tempPortObject
                            Next
                            tempPart.multipleDevice.padArray.padArrayList(padIndex) = tempPad
                        Next

                    Else
                        For portIndex = 0 To partArray.Count - 1
                            Dim tempPortObject As partObjectClass = partArray(portIndex)
                            If tempPortObject.part.partType = Frmmain.Portt And tempPortObject IsNot tempPart Then
                                ' Only the first of node1 to node4 that matches a port is
                                ' renumbered for that port, and the port's node then turns
                                ' negative, so it cannot match again.
                                If tempPortObject.part.node1 = tempPart.part.node1 And tempPortObject.part.node1 > 0 Then
                                    tempPortObject.part.node1 = iterate
                                    tempPart.part.node1 = iterate
                                    iterate = iterate - 1

                                ElseIf tempPortObject.part.node1 = tempPart.part.node2 And tempPortObject.part.node1 > 0 Then
                                    tempPortObject.part.node1 = iterate
                                    tempPart.part.node2 = iterate
                                    iterate = iterate - 1
                                ElseIf tempPortObject.part.node1 = tempPart.part.node3 And tempPortObject.part.node1 > 0 Then
                                    tempPortObject.part.node1 = iterate
                                    tempPart.part.node3 = iterate
                                    iterate = iterate - 1
                                ElseIf tempPortObject.part.node1 = tempPart.part.node4 And tempPortObject.part.node1 > 0 Then
                                    tempPortObject.part.node1 = iterate
                                    tempPart.part.node4 = iterate
                                    iterate = iterate - 1
                                End If
                            End If
                            partArray.Item(portIndex) = tempPortObject
                        Next
                    End If
                    ' The possibly changed child goes back into the subcircuit's list, and the
                    ' part goes back into the top-level list just after this.
                    If tempPartObject.part.partType = Frmmain.Subcircuitt Then
                        tempPartObject.multipleDevice.partArray.Item(subIndex) = tempPart
                    Else : tempPartObject = tempPart
                    End If
                Next
                partArray.Item(partIndex) = tempPartObject
            Next
        End With

    End Sub

End Module
End Namespace
