' Tests whether two rectangles overlap by checking whether either one lies wholly left of, right
' of, above or below the other. The two functions differ only in how they read Y.
' mouseCollisionDetect takes Y as the top edge and adds Height, while collisionDetect takes Y as
' the bottom edge and subtracts Height. Each detected overlap adds one to the shared
' _collisionCount, so the count grows with calls to either function.
Option Strict On
Namespace Selrorio
Partial Public Class PlotWindow
    Public Function mouseCollisionDetect(ByVal rect1 As RectangleF, ByVal rect2 As RectangleF) As Boolean
        Dim onLeft As Boolean = False
        Dim onBottom As Boolean = False
        Dim onRight As Boolean = False
        Dim onTop As Boolean = False

        Dim left1 As Single = rect1.X
        ' Y is the top edge here, so bottom is Y plus Height, the same as RectangleF.Bottom.
        Dim bottom1 As Single = rect1.Y + rect1.Height

        Dim right1 As Single = left1 + rect1.Width
        Dim top1 As Single = rect1.Y

        Dim left2 As Single = rect2.X
        Dim bottom2 As Single = rect2.Y + rect2.Height


        Dim right2 As Single = left2 + rect2.Width


        Dim top2 As Single = rect2.Y


        ' The comparisons are strict, so rectangles that only share an edge still collide: with
        ' rect1 at X 0 width 10 and rect2 at X 10, right1 equals left2 and no flag is set.
        If (left1 > right2) Then
            onRight = True
        End If


        If (right1 < left2) Then
            onLeft = True
        End If


        If (top1 > bottom2) Then
            onBottom = True
        End If


        If (bottom1 < top2) Then
            onTop = True
        End If

        Dim horizontalCollision As Boolean = onLeft Or onRight

        Dim verticalCollision As Boolean = onBottom Or onTop

        ' Not binds before And, so this holds only when none of the four separating flags was set.
        If (Not horizontalCollision And Not verticalCollision) Then
            _collisionCount += 1
            Return True
        End If

        Return False
    End Function

    ' returns true if rect1 and rect2 intersect
    Public Function collisionDetect(ByVal rect1 As RectangleF, ByVal rect2 As RectangleF) As Boolean

        Dim onLeft As Boolean = False
        Dim onBottom As Boolean = False
        Dim onRight As Boolean = False
        Dim onTop As Boolean = False

        Dim left1 As Single = rect1.X
        ' Here Y is the bottom edge and the rectangle extends toward smaller Y: Y 10 with Height 4
        ' spans 6 to 10.
        Dim bottom1 As Single = rect1.Y

        Dim right1 As Single = left1 + rect1.Width
        Dim top1 As Single = bottom1 - rect1.Height

        Dim left2 As Single = rect2.X
        Dim bottom2 As Single = rect2.Y


        Dim right2 As Single = left2 + rect2.Width


        Dim top2 As Single = bottom2 - rect2.Height


        If (left1 > right2) Then
            onRight = True
        End If


        If (right1 < left2) Then
            onLeft = True
        End If


        If (top1 > bottom2) Then
            onBottom = True
        End If


        If (bottom1 < top2) Then
            onTop = True
        End If

        Dim horizontalCollision As Boolean = onLeft Or onRight

        Dim verticalCollision As Boolean = onBottom Or onTop

        If (Not horizontalCollision And Not verticalCollision) Then
            ' This is the same counter that mouseCollisionDetect increments.
            _collisionCount += 1
            Return True
        End If

        Return False
    End Function
End Class
End Namespace
