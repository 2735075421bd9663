' Applies the values typed into a part-properties dialog to the selected part in frmmain's top
' component list. The OK handler first finds the selected part. It converts each text box into a
' field of that part and stores the part back at the same index. For vias it also copies the top
' pour flag to one part with the same part number. It then makes the edited part frmmain's current
' part and repaints the board picture, while Cancel only closes the dialog. Option Compare Text
' makes every string test below, such as "ON" or "Vertical", ignore letter case.
Option Compare Text
Option Explicit On
Imports System.Math
Imports PartLayout
Namespace Selrorio
Public Class PropertiesData

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            Dim i As Integer
            Dim tmppartObject As New partObjectClass
            Dim tmppartObject2 As partObjectClass
            ' The search stops at the first part whose selectedpart flag is set, so only one part
            ' is edited even when several are flagged.
            For i = 0 To frmmain.boardComponentsTop.Count - 1
                tmppartObject = frmmain.boardComponentsTop(i)
                If tmppartObject.part.selectedpart = True Then
                    Exit For
                End If
            Next

            ' Tested again because, in a non-empty list with nothing selected, the loop runs out
            ' with i at Count and tmppartObject on the last item, whose flag is false, so every
            ' write below is skipped.
            If tmppartObject.part.selectedpart = True Then
                tmppartObject.part.topCopperPourFlag = TopCopperPourCheckBox.CheckState
                tmppartObject.part.bottomCopperPourFlag = BottomCopperPourCheckBox.CheckState
                ' X is only scaled, so 20 gives 200, while Y is measured from the other board
                ' edge: with circuitBoardHeight 50 and 20 typed, positionY becomes (50 - 20) * 10
                ' = 300.
                tmppartObject.part.positionX = ParseFloatOrZero(frmmain.propertiesDataForm.XPosTextBox.Text) * 10
                tmppartObject.part.positionY = (frmmain.circuitBoardHeight - ParseFloatOrZero(frmmain.propertiesDataForm.YPosTextBox.Text)) * 10
                tmppartObject.part.partNumber = ParseIntOrZero(frmmain.propertiesDataForm.partNumberTextBox.Text)
                tmppartObject.part.partType = frmmain.propertiesDataForm.partTypeTextBox.Text
                tmppartObject.part.partTypeNumber = ParseIntOrZero(frmmain.propertiesDataForm.partTypeNumberTextBox.Text)
                tmppartObject.part.numberOfPorts = ParseIntOrZero(frmmain.propertiesDataForm.NumberOfPortsTextBox.Text)
                tmppartObject.part.node1 = ParseIntOrZero(frmmain.propertiesDataForm.Node1TextBox.Text)
                tmppartObject.part.node2 = ParseIntOrZero(frmmain.propertiesDataForm.Node2TextBox.Text)
                tmppartObject.part.node3 = ParseIntOrZero(frmmain.propertiesDataForm.Node3TextBox.Text)
                tmppartObject.part.node4 = ParseIntOrZero(frmmain.propertiesDataForm.Node4TextBox.Text)
                ' Text other than these two words leaves orientationVertical as it was; the ON/OFF
                ' boxes below follow the same rule for their flags.
                If frmmain.propertiesDataForm.OrientationTextBox.Text = "Vertical" Then
                    tmppartObject.part.orientationVertical = True
                ElseIf frmmain.propertiesDataForm.OrientationTextBox.Text = "Horizontal" Then
                    tmppartObject.part.orientationVertical = False
                End If
                ' Width, length and later junctionHeight are typed a thousand times larger than
                ' they are stored, so 250 becomes 0.25.
                tmppartObject.part.width = ParseFloatOrZero(frmmain.propertiesDataForm.WidthTextBox.Text) / 1000.0F
                tmppartObject.part.length = ParseFloatOrZero(frmmain.propertiesDataForm.LengthTextBox.Text) / 1000.0F
                tmppartObject.part.theta = ParseFloatOrZero(frmmain.propertiesDataForm.ThetaTextBox.Text)
                tmppartObject.part.separation = ParseFloatOrZero(frmmain.propertiesDataForm.SeparationTextBox.Text)
                tmppartObject.part.coupling = ParseFloatOrZero(frmmain.propertiesDataForm.CouplingTextBox.Text)
                tmppartObject.part.zoe = ParseFloatOrZero(frmmain.propertiesDataForm.ZoeTextBox.Text)
                tmppartObject.part.zoo = ParseFloatOrZero(frmmain.propertiesDataForm.ZooTextBox.Text)
                tmppartObject.part.Value = ParseFloatOrZero(frmmain.propertiesDataForm.ValueTextBox.Text)
                tmppartObject.part.RCL = frmmain.propertiesDataForm.RCLTextBox.Text
                tmppartObject.part.prefix = ParseFloatOrZero(frmmain.propertiesDataForm.PrefixTextBox.Text)
                If frmmain.propertiesDataForm.InOutPortTextBox.Text = "ON" Then
                    tmppartObject.part.inOutPort = True
                ElseIf frmmain.propertiesDataForm.InOutPortTextBox.Text = "OFF" Then
                    tmppartObject.part.inOutPort = False
                End If
                ' Only slot 1 of portNumber is set from the dialog.
                tmppartObject.part.portNumber(1) = ParseIntOrZero(frmmain.propertiesDataForm.PortNumberTextBox.Text)

                If frmmain.propertiesDataForm.PrintGraphicTextBox.Text = "ON" Then
                    tmppartObject.part.printGraphic = True
                ElseIf frmmain.propertiesDataForm.PrintGraphicTextBox.Text = "OFF" Then
                    tmppartObject.part.printGraphic = False
                End If
                tmppartObject.part.arrayListPosition = ParseIntOrZero(frmmain.propertiesDataForm.ArrayListPositionTextBox.Text)
                tmppartObject.part.junctionConnections = ParseIntOrZero(frmmain.propertiesDataForm.JunctionConnectionsTextBox.Text)
                tmppartObject.part.junctionHeight = ParseFloatOrZero(frmmain.propertiesDataForm.JunctionHeightTextBox.Text) / 1000.0F
                If frmmain.propertiesDataForm.discontinuityModelFlagTextBox.Text = "ON" Then
                    tmppartObject.part.discontinuityModelFlag = True
                ElseIf frmmain.propertiesDataForm.discontinuityModelFlagTextBox.Text = "OFF" Then
                    tmppartObject.part.discontinuityModelFlag = False
                End If
                tmppartObject.part.rotation = ParseIntOrZero(RotationTextBox.Text)
                tmppartObject.part.Ereff = ParseFloatOrZero(ErEffTextBox.Text)
                tmppartObject.part.EreffEven = ParseFloatOrZero(ErEffEvenTextBox.Text)
                tmppartObject.part.EreffOdd = ParseFloatOrZero(ErEffOddTextBox.Text)
                tmppartObject.part.fileName = FileNameTextBox.Text
                ' The typed frequency is scaled by frmmain.frequencyRange before it is stored, so
                ' 2 with a range of 1000 stores 2000.
                tmppartObject.part.designFrequency = ParseFloatOrZero(DesignFrequencyTextBox.Text) * frmmain.frequencyRange
                tmppartObject.part.point1 = ParseCoordinates(Point1TextBox.Text)
                tmppartObject.part.point2 = ParseCoordinates(Point2TextBox.Text)
                tmppartObject.part.point3 = ParseCoordinates(Point3TextBox.Text)
                tmppartObject.part.point4 = ParseCoordinates(Point4TextBox.Text)
                If frmmain.propertiesDataForm.DiagonalOrTaperTextBox.Text = "ON" Then
                    tmppartObject.part.diagonalOrTaperFlag = True
                ElseIf frmmain.propertiesDataForm.DiagonalOrTaperTextBox.Text = "OFF" Then
                    tmppartObject.part.diagonalOrTaperFlag = False
                End If

                ' i still holds the selected part's index because the first loop exited on it.
                ' selectedIndex keeps that index because the via search below reuses i.
                frmmain.boardComponentsTop(i) = tmppartObject
                Dim selectedIndex As Integer = i


                ' For vias, the top copper pour flag is copied to the first other part in the list with
                ' the same part number. i is overwritten here, after the store above has used it.
                If tmppartObject.part.partType = frmmain.Viass Then
                    For i = 0 To frmmain.boardComponentsTop.Count - 1
                        tmppartObject2 = frmmain.boardComponentsTop(i)
                        ' Only topCopperPourFlag is carried over to the matching part; its
                        ' bottomCopperPourFlag is left alone.
                        If i <> selectedIndex AndAlso tmppartObject.part.partNumber = tmppartObject2.part.partNumber Then
                            tmppartObject2.part.topCopperPourFlag = tmppartObject.part.topCopperPourFlag
                            frmmain.boardComponentsTop(i) = tmppartObject2
                            Exit For
                        End If
                    Next

                End If

                ' Makes a Clone of the edited part frmmain's current part, then forces PictureBox1
                ' to repaint so the new values show.
                frmmain.currentpartObject = tmppartObject.Clone
                frmmain.PictureBox1.Refresh()

            End If


        Catch ex As Exception
            ' An exception in any parse or lookup stops the assignments partway, and fields
            ' already set keep their new values. The OK handler never closes the dialog, whether
            ' or not an error occurs.
            ShowErrorMessage("PropertiesData_OKButton_Click", ex)
        End Try

    End Sub

    Private Sub CancelButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton1.Click
        Try
            ' Cancel discards the typed values by closing the dialog without copying anything into
            ' the part.
            frmmain.propertiesDataForm.Close()
        Catch ex As Exception
            ShowErrorMessage("PropertiesData_OKButton_Click", ex)
        End Try

    End Sub
End Class
End Namespace
