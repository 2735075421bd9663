' Draws and hit-tests a list of checkable rows kept in the shared Frmmain.textArray, and turns
' their checked state into S-parameter plot flags. Draw must run before Click, because Draw lays
' the rows out one font height apart and stores each row's top in data.height, and Click compares
' the mouse position against those stored tops. After toggling a row, Click rebuilds the port
' arrays and plotMag flags of both SParameterData and FDTDSParameterData from every row, so the
' two data sets follow the list together.
Namespace Selrorio
Public Class ColouredCheckListBoxClass
    Public font As New Font("Ariel", 10)

    Public item As Frmmain.ListItemData
    Public Sub Add(ByRef item As Frmmain.ListItemData)
        Dim index = Frmmain.textArray.Add(item)
    End Sub


    Public Sub Clear()
        Frmmain.textArray.Clear()
    End Sub

    Public Sub RemoveAt(ByVal i As Integer)
        Frmmain.textArray.RemoveAt(i)
    End Sub


    Public Function Count() As Integer
        Count = Frmmain.textArray.Count
    End Function


    Public Function Click(ByVal mouseY As Integer) As Integer

        Frmmain.checkListPictureBoxFontHeight = font.GetHeight
        Dim i As Integer
        Dim data As Frmmain.ListItemData

        Dim fontHeight As Integer
        fontHeight = font.GetHeight

        Dim checked As Integer
        For i = 0 To Frmmain.textArray.Count - 1
            data = Frmmain.textArray.Item(i)
            ' Both bounds are strict, so a click exactly on a row's top edge hits no row. For
            ' example, with fontHeight 15 the third row (height 30) takes mouseY 31 to 44. If
            ' nothing is hit, no row toggles and 0 is returned, the same as for the first row.
            If mouseY < data.height + fontHeight And mouseY > data.height Then
                data.checked = Not (data.checked)
                ' The edited copy is written back so that the list keeps the toggled state.
                Frmmain.textArray.Item(i) = data
                checked = i
                Exit For
            End If
        Next
        Dim portNodeTemp As Frmmain.PortNode
        For i = 1 To Frmmain.textArray.Count
            data = Frmmain.textArray.Item(i - 1)
            ' Row and column have no initialisers inside the loop, so a row whose port matches no
            ' portNodeData entry reuses the previous row's position, or 0 for the first row.
            Dim row, column As Integer
            For Each portNodeTemp In Frmmain.portNodeData
                If data.Port1Number = portNodeTemp.portNo Then
                    row = portNodeTemp.arrayPosition
                End If
                If data.Port2Number = portNodeTemp.portNo Then
                    column = portNodeTemp.arrayPosition
                End If
            Next
            Frmmain.SParameterData.S1X(row) = data.Port1Number
            Frmmain.SParameterData.SX2(column) = data.Port2Number
            Frmmain.FDTDSParameterData.S1X(row) = data.Port1Number
            Frmmain.FDTDSParameterData.SX2(column) = data.Port2Number
            If data.checked = True Then
                Frmmain.SParameterData.plotMag(row, column) = True
                Frmmain.FDTDSParameterData.plotMag(row, column) = True
            Else
                Frmmain.SParameterData.plotMag(row, column) = False
                Frmmain.FDTDSParameterData.plotMag(row, column) = False
            End If
        Next
        Return checked
    End Function


    Public Sub Draw(ByRef e As System.Windows.Forms.PaintEventArgs)
        Dim text As String
        Dim i As Integer
        Dim data As Frmmain.ListItemData
        Dim position As Point
        Dim vertical As Integer
        Dim fontHeight As Integer = font.GetHeight
        Frmmain.checkListPictureBoxFontHeight = fontHeight
        Dim top As Integer = Frmmain.CheckListPictureBox.Height
        Dim left As Integer = Frmmain.CheckListPictureBox.Width
        ' The picture box only grows, to fontHeight times the row count, and the cached graphics
        ' object is disposed and recreated to match the new size.
        If fontHeight * Frmmain.textArray.Count > top Then
            Frmmain.CheckListPictureBox.Height = fontHeight * Frmmain.textArray.Count
            If Frmmain.ColouredCheckGraphics IsNot Nothing Then Frmmain.ColouredCheckGraphics.Dispose()
            Frmmain.ColouredCheckGraphics = Frmmain.CheckListPictureBox.CreateGraphics
        End If
        vertical = 0
        For i = 0 To Frmmain.textArray.Count - 1
            data = Frmmain.textArray.Item(i)
            position.Y = vertical
            If data.checked = True Then
                text = "*"
                position.X = 0
                e.Graphics.DrawString(text, font, data.brush, position)
                Dim VI As ComplexNumber
                VI.re = data.real
                VI.im = data.imaginary
                ' With the flag set, the stored reflection coefficient goes through
                ' ComplexGammaToImpedance, and when smithAdmittanceFlag is False the reciprocal of
                ' that result is taken. Without the flag, VI keeps the raw data values, and only
                ' mag and ang are drawn.
                If Frmmain.colouredCheckGraphicsMagDataFlag = True Then
                    If Frmmain.smithAdmittanceFlag = True Then
                        VI = ComplexGammaToImpedance(VI)
                    Else
                        Dim one As ComplexNumber
                        one.re = 1
                        one.im = 0
                        VI = ComplexGammaToImpedance(VI)
                        VI = ComplexDiv(one, VI)
                    End If
                End If
                Frmmain.matchingPart.re = VI.re * Frmmain.CharacteristicImpedance
                position.X = 50
                If Frmmain.colouredCheckGraphicsMagDataFlag = False Then      'returnlosstf
                    text = data.mag
                    e.Graphics.DrawString(text, font, data.brush, position)
                Else
                    text = Frmmain.fdtd.ConvertTo3DP(Frmmain.matchingPart.re)
                End If
                Frmmain.matchingPart.im = VI.im * Frmmain.CharacteristicImpedance
                If Frmmain.colouredCheckGraphicsMagDataFlag = False Then  'returnlosstf
                    text = data.ang
                    position.X = 120
                Else

                    ' A negative imaginary part skips " + j", so the formatted value carries its
                    ' own minus sign.
                    If Frmmain.matchingPart.im >= 0 Then
                        text = text & " + j" & Frmmain.fdtd.ConvertTo3DP(Frmmain.matchingPart.im) & " */Ω"
                    Else
                        text = text & " " & Frmmain.fdtd.ConvertTo3DP(Frmmain.matchingPart.im) & " */Ω"
                    End If
                End If
                e.Graphics.DrawString(text, font, data.brush, position)
            End If
            text = data.text
            position.X = 20
            e.Graphics.DrawString(text, font, data.brush, position)
            ' Each row's top is saved here for Click's hit test.
            data.height = vertical
            Frmmain.textArray.Item(i) = data
            vertical = vertical + fontHeight
        Next

    End Sub


End Class
End Namespace
