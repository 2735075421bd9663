' Works out where a part's single connection node sits on screen from the part's board position,
' rotation and scale. It then converts that point back to board coordinates and stores it on
' MainForm.drawImage, with the part position, pen colour and offsets, for later drawing.
Imports System

Namespace Selrorio
Partial Public Class PlotWindow

    Sub PlaceOneNode(part As partClass, partcolour As Pen)
        Dim imagePath As Bitmap = MainForm.openImageUp
        Dim brushcolour As New Drawing.SolidBrush(partcolour.Color)
        Dim mousePosX As Single
        Dim mousePosY As Single
        Dim xOffset As Single
        Dim yOffset As Single
        Dim drawx1 As Single
        Dim drawy1 As Single
        Dim width As Single
        Dim length As Single
        Dim d As Frmmain.dPoints

        ' A partScale of 10 gives a multiplier of 1, and larger values enlarge the offsets and
        ' sizes below in proportion.
        Dim scaleFactor As Single = Frmmain.partScale / 10
        ' Only rotations 1, 3, 5 and 7 set offsets, and any other value leaves both at zero. For
        ' example, rotation 3 with width 20, xScale 2 and scaleFactor 1 gives xOffset -10.
        Select Case part.rotation
            Case 1
                xOffset = ((-part.width / 2) / Frmmain.xScale) * scaleFactor
                yOffset = 0
            Case 3
                xOffset = ((-part.width) / Frmmain.xScale) * scaleFactor
                yOffset = ((-part.length / 2) / Frmmain.xScale) * scaleFactor
            Case 5
                xOffset = ((-part.width / 2) / Frmmain.xScale) * scaleFactor
                yOffset = ((-part.length) / Frmmain.xScale) * scaleFactor
            Case 7
                xOffset = 0
                yOffset = ((-part.length / 2) / Frmmain.xScale) * scaleFactor
        End Select
        width = (part.width / Frmmain.xScale) * scaleFactor
        length = (part.length / Frmmain.yScale) * scaleFactor

        drawx1 = convertBoardToMouseX(part.positionX) - width
        drawy1 = convertBoardToMouseY(part.positionY) - length

        ' The width and length taken off above are added back here, so the node ends up at the
        ' part's screen position plus the rotation offset.
        mousePosX = drawx1 + xOffset + width
        mousePosY = drawy1 + yOffset + length

        d.pointA.X = MainForm.convertMouseToBoardPositionX(mousePosX)
        d.pointA.Y = MainForm.convertMouseToBoardPositionY(mousePosY)

        MainForm.drawImage.position.X = part.positionX
        MainForm.drawImage.position.Y = part.positionY
        MainForm.drawImage.nodePosition1 = d.pointA
        MainForm.drawImage.nodeColour1 = partcolour
        MainForm.drawImage.xOffset = xOffset
        MainForm.drawImage.yOffset = yOffset
    End Sub

End Class
End Namespace
