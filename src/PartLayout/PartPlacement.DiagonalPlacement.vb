' Moves a part onto a node of another part and then adjusts its position for a diagonal microstrip
' line. The routine first snaps the part with PlacePartAtNode. It then reads the resulting
' position and passes it, with a node index from one to four, to the main form's diagonal
' microstrip line object.
Imports Selrorio

Namespace PartLayout
Partial Module PartPlacement
Public Sub RealignPartToNode(ByRef partObject As partObjectClass, ByRef partDefinition As partClass, ByRef targetPartObject As partObjectClass, ByRef node As Frmmain.nodeData)
        ' The snap must come first, because its resulting positionX and positionY are the input
        ' for the diagonal correction below.
        PlacePartAtNode(partObject, partDefinition, targetPartObject, node, node.currentpartNode, node.partNode)
        
        'update position
        Dim pointDiagonal As PointF
        Dim pointOriginalDiagonal As PointF
        pointOriginalDiagonal.X = partObject.part.positionX
        pointOriginalDiagonal.Y = partObject.part.positionY
        ' Maps the current node to the numeric index 1 to 4 that ReturnDiagonalPositionFromNode
        ' expects.
        Select Case node.currentpartNode
            Case partNode.one
                pointDiagonal = AppAccessors.Forms.MainForm.diagonalMicrostripline.ReturnDiagonalPositionFromNode(partObject, 1, pointOriginalDiagonal)
            Case partNode.two
                pointDiagonal = AppAccessors.Forms.MainForm.diagonalMicrostripline.ReturnDiagonalPositionFromNode(partObject, 2, pointOriginalDiagonal)
            Case partNode.three
                pointDiagonal = AppAccessors.Forms.MainForm.diagonalMicrostripline.ReturnDiagonalPositionFromNode(partObject, 3, pointOriginalDiagonal)
            Case partNode.four
                pointDiagonal = AppAccessors.Forms.MainForm.diagonalMicrostripline.ReturnDiagonalPositionFromNode(partObject, 4, pointOriginalDiagonal)
            Case Else

        End Select
        ' Overwrites the snapped position with the diagonal one.
        partObject.part.positionX = pointDiagonal.X
        partObject.part.positionY = pointDiagonal.Y
    End Sub


End Module
End Namespace
