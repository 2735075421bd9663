' Edits the pads of a part's footprint from the keyboard and prepares the form for a part. The Add
' setter stores a clone of the part in partObj and labels the terminal from its first device.
' SetUpPart then reads partObj and opens the matching editor. In ProcessCmdKey, Tab cycles which
' clipboard pad acts as the origin for the others, and P, only in paste mode, places clones of the
' clipboard pads at a typed coordinate. Escape turns the cursor mode off.
Option Compare Text
Namespace Selrorio
Partial Public Class FootPrintForm
    Inherits System.Windows.Forms.Form


    Public WriteOnly Property Add() As partObjectClass
        Set(ByVal value As partObjectClass)
            ' Holds the result of Clone rather than value itself, and marks the form as having
            ' received a part.
            partObj = value.Clone
            addedFlag = True
            Dim device As DeviceClass
            ' Only the first device decides the label, so the part must hold at least one device.
            ' A terminal type matching no case leaves the label and convertDeviceflag unchanged.
            device = DirectCast(partObj.multipleDevice.deviceArray(0), DeviceClass)
            Select Case device.TerminalType
                Case DeviceClass.TransistorTerminal.BaseGate
                    EBCSGDLabel.Text = "Base"
                    convertDeviceflag = True
                Case DeviceClass.TransistorTerminal.CollectorDrain
                    EBCSGDLabel.Text = "Collector"
                    convertDeviceflag = True
                Case DeviceClass.TransistorTerminal.EmitterSource
                    EBCSGDLabel.Text = "Emitter"
                    convertDeviceflag = False
            End Select
            ' Runs after the Select, so a three-port device always ends as "Anode" with
            ' convertDeviceflag True, whatever its terminal type.
            If device.noOfPorts = DeviceClass.NumberOfPorts.ThreePort Then
                EBCSGDLabel.Text = "Anode"
                convertDeviceflag = True
            End If
            PictureBox1.Refresh()
        End Set

    End Property

    ''' <summary>
    ''' Reads and writes _defaultCaption; nothing else in this file touches it.
    ''' </summary>
    Public Property RootPath() As String
        Get
            Return _defaultCaption
        End Get
        Set(ByVal Value As String)
            _defaultCaption = Value
        End Set
    End Property

    ''' <summary>
    ''' Acts only on key-down messages and always passes every key on to the base class afterwards.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Dim i As Integer
        Dim clippedPad As PadClass
        Dim padOrigin As Point
        ' &H100 and &H104 are the Windows WM_KEYDOWN and WM_SYSKEYDOWN messages.
        If msg.Msg = &H100 Or msg.Msg = &H104 Then
            If keyData = Keys.Tab Then
                If clipBoardPadArray.padArrayList.Count > 0 Then
                    ' Steps through the pads and wraps around, so with three pads _rotation goes
                    ' 1, 2, 0, 1.
                    _rotation += 1
                    If _rotation >= clipBoardPadArray.padArrayList.Count Then
                        _rotation = 0
                    End If
                    clippedPad = CType(clipBoardPadArray.padArrayList.Item(_rotation), PadClass)
                    ' The origin is read before the loop because the loop also shifts the chosen
                    ' pad. If that pad's rectangle offset is (30,10), a pad at (50,40) becomes
                    ' (20,30), and the chosen pad becomes (0,0).
                    padOrigin.X = CInt(clippedPad.rectangleOffset.X)
                    padOrigin.Y = CInt(clippedPad.rectangleOffset.Y)
                    For i = 0 To clipBoardPadArray.padArrayList.Count - 1

                        clippedPad = CType(clipBoardPadArray.padArrayList.Item(i), PadClass)


                        clippedPad.rectangleOffset.X = clippedPad.rectangleOffset.X - padOrigin.X
                        clippedPad.rectangleOffset.Y = clippedPad.rectangleOffset.Y - padOrigin.Y

                        clippedPad.portNamePosOffset.X = clippedPad.portNamePosOffset.X - padOrigin.X
                        clippedPad.portNamePosOffset.Y = clippedPad.portNamePosOffset.Y - padOrigin.Y

                        clippedPad.connectionPointOffset.X = clippedPad.connectionPointOffset.X - padOrigin.X
                        clippedPad.connectionPointOffset.Y = clippedPad.connectionPointOffset.Y - padOrigin.Y


                        clipBoardPadArray.padArrayList.Item(i) = clippedPad
                    Next
                End If
                PictureBox1.Refresh()
            ElseIf keyData = Keys.P And copyCut = Frmmain.CopyCutEnum.paste Then
                Dim padCoordinate As PointF
                Dim answer As String = InputBox("Enter the coordinate you wish to place the pads at.  (e.g.  x,y)")
                If answer <> "" Then
                    ' Leaves i at the first comma, or at Length + 1 when there is none. For
                    ' "12,5", i is 3 and Y is read from the last 4 - 3 = 1 character, "5".
                    For i = 1 To answer.Length
                        If Mid(answer, i, 1) = "," Then
                            Exit For
                        End If
                    Next
                    If i > answer.Length Then
                        Dim result As MsgBoxResult = MsgBox("No comma was entered so the paste was aborted")
                    Else
                        ' Y is the text after the first comma. Text that cannot convert to Single
                        ' aborts the paste with a message.
                        Try
                            padCoordinate.X = CType(Strings.Left(answer, i), Single)
                            padCoordinate.Y = CType(Strings.Right(answer, answer.Length - i), Single)
                        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                            MsgBox("The coordinate could not be read so the paste was aborted")
                            Return MyBase.ProcessCmdKey(msg, keyData)
                        End Try

                        ' Offsets are scaled down by footScale and Y is subtracted. With footScale
                        ' 10, offset (20,30) and coordinate (5,8), the pad lands at (7,5).
                        For i = 0 To clipBoardPadArray.padArrayList.Count - 1
                            Dim newPad As New PadClass
                            newPad = CType(CType(clipBoardPadArray.padArrayList.Item(i), PadClass).Clone, PadClass)
                            newPad.connectionPoint.X = newPad.connectionPointOffset.X / footScale + padCoordinate.X
                            newPad.connectionPoint.Y = padCoordinate.Y - newPad.connectionPointOffset.Y / footScale

                            newPad.portNamePos.X = newPad.portNamePosOffset.X / footScale + padCoordinate.X
                            newPad.portNamePos.Y = padCoordinate.Y - newPad.portNamePosOffset.Y / footScale

                            newPad.rectangle.X = newPad.rectangleOffset.X / footScale + padCoordinate.X
                            newPad.rectangle.Y = padCoordinate.Y - newPad.rectangleOffset.Y / footScale

                            partObj.multipleDevice.padArray.padArrayList.Add(newPad)
                        Next
                        ' Leaves paste mode only after a successful paste. A missing comma keeps
                        ' paste mode on, so P can be pressed again.
                        copyCut = Frmmain.CopyCutEnum.none
                    End If
                End If
                PictureBox1.Refresh()
            End If
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Any key clears _isNewDevice, and only Escape sets it again. Suppressing the key press stops
    ''' Escape from also producing a character.
    ''' </summary>
    Private Sub HandleEscapeKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        _isNewDevice = False
        If e.KeyCode = Keys.Escape Then
            _isNewDevice = True
            _cursorMode = Frmmain.cursorEnum.off
            ModeToolStripLabel.Text = "Off"
            PictureBox1.Refresh()

            e.SuppressKeyPress = True
        End If
    End Sub


    ''' <summary>
    ''' Needs partObj to be set first, for example through Add.
    ''' </summary>
    Public Sub SetUpPart()
        currentDeviceNumber = partObj.multipleDevice.deviceNumber
        inductorPrefix = partObj.part.prefix
        inductorPrefixString = partObj.part.prefixLetter

        Select Case partObj.part.partType
            Case Frmmain.Devicee
                SelectDevicePart(New Object, New System.EventArgs)
            Case Frmmain.IdealTransformerr
                SelectIdealTransformer(New Object, New System.EventArgs)
            Case Frmmain.MutualInductorss
                SelectMutualInductors(New Object, New System.EventArgs)
            ' An unknown part type falls back to the device editor with a millihenry prefix.
            Case Else
                inductorPrefix = 0.001
                inductorPrefixString = "mH"
                SelectDevicePart(New Object, New System.EventArgs)
        End Select

    End Sub

End Class
End Namespace
