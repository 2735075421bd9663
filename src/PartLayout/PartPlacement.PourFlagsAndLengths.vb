' SETS COPPER-POUR NODE FLAGS ON A PAIR OF CONNECTED PARTS AND RECOMPUTES THE PHYSICAL LENGTH OF
' EACH MICROSTRIP LINE. SETCOPPERPOURNODEFLAGS FIRST SETS THE FLAG FOR EACH GIVEN NODE INDEX, THEN
' CLEARS IT AGAIN DEPENDING ON THE OTHER PART'S TYPE. ADJUSTMICROSTRIPPARTS TURNS EACH
' MICROSTRIP'S ELECTRICAL ANGLE INTO A LENGTH, SUBTRACTS END, TEE AND JUNCTION CORRECTIONS FOUND
' BY SCANNING THE WHOLE COLLECTION FOR SHARED NODES, AND WRITES THE RESULT BACK INTO THE SAME
' SLOT.
Option Compare Text
Imports System.Drawing.Point
Imports System.Math
Imports Selrorio

Namespace PartLayout
Partial Module PartPlacement
    ''' <summary>
    ''' FLAG AND FLAG2 ARE NODE INDEXES; A VALUE OUTSIDE 1 TO 4 MATCHES NO CASE AND LEAVES THAT
    ''' PART'S FLAGS AS THEY WERE.
    ''' </summary>
    Sub SetCopperPourNodeFlags(ByRef part As partClass, ByRef part2 As partClass, ByVal flag As Integer, ByVal flag2 As Integer)
        Select Case (flag)
            Case 1
                part.copperPourNode1Flag = True
            Case 2
                part.copperPourNode2Flag = True
            Case 3
                part.copperPourNode3Flag = True
            Case 4
                part.copperPourNode4Flag = True
        End Select

        Select Case (flag2)
            Case 1
                part2.copperPourNode1Flag = True
            Case 2
                part2.copperPourNode2Flag = True
            Case 3
                part2.copperPourNode3Flag = True
            Case 4
                part2.copperPourNode4Flag = True
        End Select

        ' THE CLEARING BLOCKS RUN AFTER THE SETTING BLOCKS, SO THEY WIN: E.G. FLAG = 2 WITH PART2
        ' A PORT SETS AND THEN CLEARS NODE 2 ON PART.
        If part2.partType = Frmmain.Openn Or part2.partType = Frmmain.Portt Or part2.partType = Frmmain.Labell Then
            Select Case (flag)
                Case 1
                    part.copperPourNode1Flag = False
                Case 2
                    part.copperPourNode2Flag = False
                Case 3
                    part.copperPourNode3Flag = False
                Case 4
                    part.copperPourNode4Flag = False
            End Select
        End If
        
        ' ONLY AN OPEN TYPE ON PART CLEARS PART2'S FLAG; A PORT OR LABEL ON PART DOES NOT.
        If part.partType = Frmmain.Openn Then
            Select Case (flag2)
                Case 1
                    part2.copperPourNode1Flag = False
                Case 2
                    part2.copperPourNode2Flag = False
                Case 3
                    part2.copperPourNode3Flag = False
                Case 4
                    part2.copperPourNode4Flag = False
            End Select
        End If
    End Sub

    ''' <summary>
    ''' COLLECTION IS LATE BOUND, SO COUNT AND ITEM ARE RESOLVED AT RUN TIME AND EACH ITEM MUST BE A
    ''' PARTOBJECTCLASS OR THE DIRECTCAST FAILS.
    ''' </summary>
    Sub AdjustMicrostripParts(ByRef collection As Object)
        Dim tempPartObject As partObjectClass
        Dim tempPartObject2 As New partObjectClass

        Dim count As Integer

        For count = 0 To collection.count - 1
            tempPartObject = DirectCast(collection.item(count), partObjectClass)

            If tempPartObject.part.partType = Frmmain.Microstriplinee Then

                ' LENGTH = SPEEDOFLIGHT * THETA / (360 * FREQUENCY * SQRT(EREFF)), THE GUIDED
                ' WAVELENGTH SCALED BY THETA OVER 360 DEGREES; THETA = 90 GIVES A QUARTER OF IT.
                Dim effectiveT As Single = (Frmmain.SpeedOfLight * tempPartObject.part.theta / (360 * tempPartObject.part.designFrequency * Math.Sqrt(tempPartObject.part.Ereff)))
                
                Dim index As Integer
                Dim temp As Single
                Dim temp2 As Single = 0

                ' A NODE NUMBER OF ZERO ON EITHER END ADDS THE FRINGING END CORRECTION; BOARD
                ' THICKNESS IS DIVIDED BY 1000 BEFORE USE.
                If (tempPartObject.part.node1 = 0 Or tempPartObject.part.node2 = 0) Then
                    temp2 = ComputeFringingCorrection(tempPartObject.part.Ereff, Frmmain.boardThickness / 1000, tempPartObject.part.width)
                End If

                'FIGURE OUT ARE ANY OF THE NODES CONNECTED TO 
                'ANOTHER DISCONTINUITY, IF SO, SUBTRACT THE 
                'APPROPRIATE DISCONTINUITY LENGTH
                Dim temp3 As Single = 0
                ' THE SCAN INCLUDES THE PART ITSELF, BUT ITS EQUAL WIDTH FAILS THE WIDER-THAN
                ' TEST. TEMP3 IS OVERWRITTEN, NOT SUMMED, SO ONLY THE LAST MATCHING NARROWER PART
                ' COUNTS.
                For index = 0 To collection.count - 1
                    tempPartObject2 = DirectCast(collection.item(index), partObjectClass)
                    ' IF THESE PARTS ARE CONNECTED TO EACH OTHER AND HAVE THE SAME 
                    ' ORIENTATION, APPLY THE TEE DISCONTINUITY CALCULATION
                    If (tempPartObject.part.node1 = tempPartObject2.part.node1 Or _
                        tempPartObject.part.node2 = tempPartObject2.part.node1 Or _
                        tempPartObject.part.node1 = tempPartObject2.part.node2 Or _
                        tempPartObject.part.node2 = tempPartObject2.part.node2) _
                     AndAlso (tempPartObject.part.orientationVertical = tempPartObject2.part.orientationVertical) _
                     AndAlso (tempPartObject.part.width > tempPartObject2.part.width) Then
                        temp3 = (ComputeAdjustedFringingTerm(tempPartObject.part.Ereff, Frmmain.boardThickness / 1000, tempPartObject.part.width, tempPartObject2.part.width))
                    End If

                Next

                ' FLAG ROUTES THE FIRST CONNECTED JUNCTION'S TERM INTO TEMP4 AND EVERY LATER ONE
                ' INTO TEMP5, SO A THIRD JUNCTION REPLACES THE SECOND'S TERM.
                Dim Flag As Boolean = False
                Dim temp4 As Single = 0.0
                Dim temp5 As Single = 0.0

                For index = 0 To collection.count - 1

                    tempPartObject2 = DirectCast(collection.item(index), partObjectClass)

                    If (((tempPartObject.part.node1 = tempPartObject2.part.node1 Or _
                    tempPartObject.part.node2 = tempPartObject2.part.node1 Or _
                    tempPartObject.part.node1 = tempPartObject2.part.node2 Or _
                    tempPartObject.part.node2 = tempPartObject2.part.node2)) And _
                    (tempPartObject2.part.partType = Frmmain.Junctionn)) Then
                        If Not Flag Then

                            ' THE LARGER VALUE IS ALWAYS PASSED FIRST; EQUAL VALUES MATCH NEITHER
                            ' BRANCH AND LEAVE THE TERM UNCHANGED.
                            If (tempPartObject.part.Value > tempPartObject2.part.Value) Then
                                temp4 = ComputeConductorLossConstant(tempPartObject.part.Ereff, Frmmain.boardThickness / 1000, tempPartObject.part.Value, tempPartObject2.part.Value)

                            ElseIf (tempPartObject.part.Value < tempPartObject2.part.Value) Then
                                temp4 = ComputeConductorLossConstant(tempPartObject.part.Ereff, Frmmain.boardThickness / 1000, tempPartObject2.part.Value, tempPartObject.part.Value)
                            End If

                            Flag = True
                        Else

                            If (tempPartObject.part.Value > tempPartObject2.part.Value) Then
                                temp5 = ComputeConductorLossConstant(tempPartObject.part.Ereff, Frmmain.boardThickness / 1000, tempPartObject.part.Value, tempPartObject2.part.Value)

                            ElseIf (tempPartObject.part.Value < tempPartObject2.part.Value) Then
                                temp5 = ComputeConductorLossConstant(tempPartObject.part.Ereff, Frmmain.boardThickness / 1000, tempPartObject2.part.Value, tempPartObject.part.Value)
                            End If

                        End If
                    End If

                Next index

                'FIRST PART IS END EFFECT, SECOND PART IS SHUNTED STUB 
                temp = temp2 + temp3 + temp4 + temp5

                If Not temp = 0 Then
                    effectiveT -= temp
                End If
                ' EG 10 MINUS CORRECTIONS 0.4 + 0 + 0.3 + 0 STORES 9.3; A LARGE ENOUGH CORRECTION
                ' CAN MAKE THE STORED LENGTH NEGATIVE.
                tempPartObject.part.length = effectiveT

                collection.item(count) = tempPartObject
            End If
        Next

    End Sub
End Module
End Namespace
