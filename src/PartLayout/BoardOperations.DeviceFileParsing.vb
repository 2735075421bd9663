' Loads S-parameter device files into DeviceClass objects, fills microstrip part records and keeps
' an undo list. ParseDeviceFile reads a file line by line, hands option and data lines to
' ChartUtilities, and passes the gathered points through ConvertSParameters into the device. Its
' errors are shown in the main form's info box. Both microstrip setters copy calculated values
' into a partObjectClass and finish with InitPartDefaults, while PushUndoState trims later steps
' before appending a snapshot. Option Compare Text makes the string comparisons and Select Case
' matches in this file case-insensitive.
Option Compare Text

Imports System.IO
Imports Selrorio

Namespace PartLayout
Partial Module BoardOperations


#Region "Other Procedures"

    ''' <summary>
    ''' Read frequency response
    ''' </summary>
    ''' <param name="pFilename">part file</param>
    ''' <param name="pLocation">Location of file</param>
    ''' <param name="pDevice">Device class</param>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Sub ParseDeviceFile(ByVal pFilename As String, ByVal pLocation As String, ByRef pDevice As DeviceClass, ByVal pdeviceNumber As Integer)

        ' Parses one S-parameter file into pDevice. The extension picks the port count, a line
        ' starting with "!" is parsed as the option line, and a "#" line can fix the column order.
        ' Data lines are then parsed, kept only while frequency rises and converted by format into
        ' the device arrays. A file with any other extension leaves pDevice untouched.
        Dim IFileNo As Integer = pFilename.Length

        ' Scans backward to the final dot, so IFileNo ends on its 1-based position, or 0 when
        ' there is none. For "amp.tdp" it stops at 4 and Right takes 7 - 4 = 3 characters, "tdp".
        ' A name without a dot becomes its own suffix and is then ignored.
        While IFileNo > 0 AndAlso Mid(pFilename, IFileNo, 1) <> "."
            IFileNo = IFileNo - 1
        End While
        Dim PartSuffix As String = Microsoft.VisualBasic.Right(pFilename, pFilename.Length - IFileNo)
        PartSuffix = PartSuffix.ToLower
        Dim IOption As Integer
        Dim deviceMaxMin As Frmmain.maxMinDevice
        ' IOption is the highest index of the S-parameter name table: 0, 3, 8 or 15 for one to
        ' four ports, i.e. ports squared minus one. It sizes both port arrays.
        If PartSuffix = "tdp" Or PartSuffix = "one" Or PartSuffix = "thr" Or PartSuffix = "fou" Then
            Select Case PartSuffix
                Case "one"
                    IOption = 0
                    ' Only one-port files are sized here. Every file is sized again after a
                    ' successful read, so this early size remains only when an error stops the
                    ' read.
                    pDevice.Redimension(10, 1)
                    pDevice.noOfPorts = DeviceClass.NumberOfPorts.OnePort
                Case "tdp"
                    IOption = 3
                    pDevice.noOfPorts = DeviceClass.NumberOfPorts.TwoPort
                Case "thr"
                    IOption = 8
                    pDevice.noOfPorts = DeviceClass.NumberOfPorts.ThreePort
                Case "fou"
                    IOption = 15
                    pDevice.noOfPorts = DeviceClass.NumberOfPorts.FourPort
            End Select
            ' The path is plain concatenation, so pLocation has to end with a directory separator.
            ' The reader and stream are closed in the Finally block even when parsing throws.
            Dim xFileStream As New FileStream(pLocation & pFilename, FileMode.Open, FileAccess.Read)
            Dim xStreamreader As New StreamReader(xFileStream)
            Try
            Dim ISortFreq As Integer
            Dim paraData As Frmmain.optionLineParam
            Dim paraFlag As Boolean = False
            Dim readEnd As Boolean = False
            Dim errMsg As String
            Dim frequencyresponseArray As New ArrayList
            Dim frequencyResponseArrayTemp As New ArrayList
            ' portNumberArray holds each name's 1-based position on the "#" line, or 0 when it is
            ' absent. portNumberArrayTemp holds the names in the order the data columns are taken
            ' to follow, and the two stay aligned by index through the sort below.
            Dim portNumberArray(IOption) As Integer
            Dim portNumberArrayTemp(IOption) As String
            Dim fileLine As String

            pDevice.name = pFilename
            pDevice.location = pLocation
            pDevice.deviceNumber = pdeviceNumber 'associated file number used for enum when creating simulator file
            'read text for data
            ISortFreq = 0
            Dim prevFreq As Single = System.Single.NegativeInfinity
            Dim firstElement As Boolean = False
            ' Sets the default column order per port count. The two-port default lists S(2,1)
            ' before S(1,2), while three and four ports run row by row.
            Select Case IOption
                Case 0 'one port 
                    portNumberArrayTemp(0) = "S(1,1)"

                Case 3
                    portNumberArrayTemp(0) = "S(1,1)"
                    portNumberArrayTemp(1) = "S(2,1)"
                    portNumberArrayTemp(2) = "S(1,2)"
                    portNumberArrayTemp(3) = "S(2,2)"

                Case 8
                    portNumberArrayTemp(0) = "S(1,1)"
                    portNumberArrayTemp(1) = "S(1,2)"
                    portNumberArrayTemp(2) = "S(1,3)"
                    portNumberArrayTemp(3) = "S(2,1)"
                    portNumberArrayTemp(4) = "S(2,2)"
                    portNumberArrayTemp(5) = "S(2,3)"
                    portNumberArrayTemp(6) = "S(3,1)"
                    portNumberArrayTemp(7) = "S(3,2)"
                    portNumberArrayTemp(8) = "S(3,3)"

                Case 15
                    portNumberArrayTemp(0) = "S(1,1)"
                    portNumberArrayTemp(1) = "S(1,2)"
                    portNumberArrayTemp(2) = "S(1,3)"
                    portNumberArrayTemp(3) = "S(1,4)"
                    portNumberArrayTemp(4) = "S(2,1)"
                    portNumberArrayTemp(5) = "S(2,2)"
                    portNumberArrayTemp(6) = "S(2,3)"
                    portNumberArrayTemp(7) = "S(2,4)"
                    portNumberArrayTemp(8) = "S(3,1)"
                    portNumberArrayTemp(9) = "S(3,2)"
                    portNumberArrayTemp(10) = "S(3,3)"
                    portNumberArrayTemp(11) = "S(3,4)"
                    portNumberArrayTemp(12) = "S(4,1)"
                    portNumberArrayTemp(13) = "S(4,2)"
                    portNumberArrayTemp(14) = "S(4,3)"
                    portNumberArrayTemp(15) = "S(4,4)"
            End Select

            fileLine = ""

            ' Stops at end of file or as soon as an error sets readEnd.
            While xStreamreader.Peek > -1 And readEnd = False

                Select Case IOption
                    Case 0, 3
                        fileLine = xStreamreader.ReadLine
                        fileLine = fileLine.Trim(" ")
                    Case 8
                        fileLine = xStreamreader.ReadLine
                        Dim s As String = fileLine.Trim(" ")

                        ' For three ports, one record spans three physical lines. Any line that is
                        ' not empty and does not start with "!" or "#" is joined with the next
                        ' two, with the pieces separated by quote characters, so the parser gets
                        ' one combined string per frequency.
                        If Strings.Left(fileLine, 1) <> "!" And Strings.Left(fileLine, 1) <> "#" And Strings.Left(fileLine, 1) <> "" Then
                            fileLine = Chr(34) & fileLine & Chr(34) & xStreamreader.ReadLine
                            fileLine = Chr(34) & fileLine & Chr(34) & xStreamreader.ReadLine & Chr(34)
                        End If
                    Case 15
                        fileLine = xStreamreader.ReadLine
                        fileLine.Trim(" ")
                        ' Four ports join four physical lines the same way.
                        If Strings.Left(fileLine, 1) <> "!" And Strings.Left(fileLine, 1) <> "#" And Strings.Left(fileLine, 1) <> "" Then
                            fileLine = Chr(34) & fileLine & Chr(34) & xStreamreader.ReadLine
                            fileLine = Chr(34) & fileLine & Chr(34) & xStreamreader.ReadLine
                            fileLine = Chr(34) & fileLine & Chr(34) & xStreamreader.ReadLine & Chr(34)
                        End If
                End Select
                ' The text, including option, header and joined lines, is appended before
                ' uppercasing, so the stored copy keeps the file's own case.
                pDevice.sParameterText = pDevice.sParameterText & fileLine & vbCrLf
                ' Uppercasing gives the header search and the ChartUtilities parsers a single case
                ' to work on.
                fileLine = fileLine.ToUpper
                Select Case Strings.Left(fileLine, 1)
                    Case "#"
                        Select Case IOption
                            Case 0
                                ' InStr gives the 1-based position of each name on the header, or
                                ' 0 when a name is missing. Headers are searched only for one and
                                ' two ports, so three- and four-port files keep the default order.
                                portNumberArray(0) = InStr(fileLine, "S(1,1)", CompareMethod.Text)
                            Case 3

                                portNumberArray(0) = InStr(fileLine, "S(1,1)", CompareMethod.Text)
                                portNumberArray(1) = InStr(fileLine, "S(2,1)", CompareMethod.Text)
                                portNumberArray(2) = InStr(fileLine, "S(1,2)", CompareMethod.Text)
                                portNumberArray(3) = InStr(fileLine, "S(2,2)", CompareMethod.Text)

                        End Select
                        ' For two ports with S(1,1) present, the names are reordered to follow
                        ' their header positions. For example, positions S(1,1)=3, S(2,1)=17,
                        ' S(1,2)=10 and S(2,2)=24 yield S(1,1), S(1,2), S(2,1), S(2,2). Entries at
                        ' position 0 never move, and the passes repeat until none swaps.
                        If portNumberArray(0) <> 0 And IOption = 3 Then
                            ' Place the names in ascending order.
                            Dim swappedFlag As Boolean
                            Dim ix As Integer
                            Dim temp As String
                            Dim tempValue As Integer
                            Do
                                swappedFlag = True
                                For ix = 0 To 3
                                    For n As Integer = ix To 3
                                        If portNumberArray(n) < portNumberArray(ix) And portNumberArray(n) <> 0 Then
                                            temp = portNumberArrayTemp(ix)
                                            tempValue = portNumberArray(ix)
                                            portNumberArrayTemp(ix) = portNumberArrayTemp(n)
                                            portNumberArrayTemp(n) = temp
                                            portNumberArray(ix) = portNumberArray(n)
                                            portNumberArray(n) = tempValue
                                            swappedFlag = False
                                        End If

                                    Next
                                Next
                            Loop Until swappedFlag = True
                        End If
                    Case "!"
                        If paraFlag = False Then
                            ' Only the first "!" line is accepted, and paraData later supplies the
                            ' data format and frequency unit. A second one posts an error and ends
                            ' the read, which skips the conversion.
                            paraData = ChartUtilities.ParseOptionLine(fileLine)
                            paraFlag = True

                        Else
                            errMsg = "Error: can only have one comment line !"
                            AppAccessors.Forms.MainForm.InfoTextBox.Text = errMsg

                            readEnd = True
                        End If
                    Case ""
                        'do nothing if space in line
                    Case Else
                        ' A data line before any "!" line is likewise an error that stops the
                        ' read.
                        If paraFlag Then
                            ' The current column order, prevFreq, deviceMaxMin and IOption all go
                            ' to the line parser.
                            Dim temp1sParameters As Frmmain.sParametersStruc = (ChartUtilities.ParseSParameterLine(fileLine, prevFreq, deviceMaxMin, portNumberArrayTemp, IOption))
                            ' Points are kept only while frequency strictly rises. The first point
                            ' that does not exceed the previous one sets firstElement, and every
                            ' later line is then still parsed but discarded. Because prevFreq
                            ' starts at negative infinity, any finite first frequency is accepted.
                            If (temp1sParameters.frequency > prevFreq) And firstElement = False Then
                                frequencyresponseArray.Add(temp1sParameters)
                                ISortFreq = ISortFreq + 1
                                prevFreq = temp1sParameters.frequency
                            Else
                                firstElement = True
                            End If

                        Else
                            errMsg = "Error: no comment line !"
                            AppAccessors.Forms.MainForm.InfoTextBox.Text = errMsg

                            readEnd = True
                        End If

                End Select
            End While

            If Not readEnd Then
                ' ISortFreq counts the kept points, so 201 two-port points give Redimension(200,
                ' 4): the upper point index and the number of S-parameters.
                pDevice.Redimension(ISortFreq - 1, IOption + 1)
                ' "DB" and "MA" data are first rewritten by ConvertDataFormat into the temporary
                ' list, while "RI" data goes straight in. Any other format leaves the resized
                ' device without data.
                Select Case paraData.format
                    Case "DB"
                        ChartUtilities.ConvertDataFormat("DB", frequencyresponseArray, frequencyResponseArrayTemp)
                        ConvertSParameters(frequencyResponseArrayTemp, pDevice, paraData.frequencyUnit)

                    Case "MA"
                        ChartUtilities.ConvertDataFormat("MA", frequencyresponseArray, frequencyResponseArrayTemp)
                        ConvertSParameters(frequencyResponseArrayTemp, pDevice, paraData.frequencyUnit)

                    Case "RI"
                        ConvertSParameters(frequencyresponseArray, pDevice, paraData.frequencyUnit)
                End Select

            End If


            Finally
            xStreamreader.Close()
            xFileStream.Close()
            End Try
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Copies a coupled-microstrip calculation into part.part as a four-port part. InitPartDefaults
    ''' sets none of the fields assigned here, so calling it last does not overwrite them.
    ''' </summary>
    Public Sub SetCoupledMicrostripPart(ByRef part As partObjectClass, ByRef cpw As MicrostripCoupled)
        ' The part number is read from Frmmain.pNumber only after FindNextpartNumber has run.
        AppAccessors.Forms.MainForm.partsFrm.FindNextpartNumber()
        part.part.partTypeNumber = Frmmain.pNumber
        part.part.theta = cpw.theta
        part.part.length = cpw.length
        ' Width and separation are divided by 1000, so 250 becomes 0.25, while length and theta
        ' are copied unscaled.
        part.part.width = cpw.width / 1000.0!
        part.part.designFrequency = cpw.frequency
        part.part.separation = cpw.separation / 1000.0!
        part.part.Zo = cpw.CharacteristicImpedance
        part.part.Value = cpw.LoadImpedance
        part.part.partType = cpw.type
        part.part.Ereff = cpw.Ereff
        part.part.EreffEven = cpw.EreffEven
        part.part.EreffOdd = cpw.EreffOdd
        part.part.numberOfPorts = 4
        part.part.zoe = cpw.EvenImpedance
        part.part.zoo = cpw.OddImpedance

        InitPartDefaults(part.part, "MS")
    End Sub
    ''' <summary>
    ''' Does the same for a single microstrip line: two ports, with no separation or even and odd
    ''' values.
    ''' </summary>
    Public Sub SetMicrostripPart(ByRef part As partObjectClass, ByRef msline As Microstrip)
        AppAccessors.Forms.MainForm.partsFrm.FindNextpartNumber()
        part.part.partTypeNumber = Frmmain.pNumber
        part.part.theta = msline.theta
        part.part.length = msline.length
        part.part.width = msline.width / 1000.0!
        part.part.designFrequency = msline.frequency
        part.part.Zo = msline.Zo
        part.part.Value = msline.Zl
        part.part.partType = msline.type
        part.part.Ereff = msline.Ereff
        part.part.numberOfPorts = 2

        InitPartDefaults(part.part, "MS")
    End Sub

    ''' <summary>
    ''' Resets a part's display and file fields to their defaults: horizontal orientation, all four
    ''' node offsets on, blank file and footprint strings, orange outline, blue node pens, black
    ''' text, a new 8-point font and the main form's blank image. Type, size and electrical values
    ''' are left alone.
    ''' </summary>
    Public Sub InitPartDefaults(ByRef part As partClass, ByVal pPrefix As String)

        part.orientationVertical = False
        part.offsetNodePositionFlag1 = True
        part.offsetNodePositionFlag2 = True
        part.offsetNodePositionFlag3 = True
        part.offsetNodePositionFlag4 = True
        part.printGraphic = True
        part.prefixLetter = pPrefix

        part.RCL = ""
        part.fileName = ""
        part.locationOfFile = ""
        part.footPrint = ""
        part.drawColour = Pens.Orange
        part.drawString = ""
        part.drawStringColour = Brushes.Black
        part.drawStringBrush = Brushes.Black
        part.drawStringFont = New Font("MS SansLsTyped", 8)
        part.drawDescriptionString = ""
        part.drawImageFlag = False
        part.drawImage = AppAccessors.Forms.MainForm.blankImage

        part.offsetNodePositionFlag1 = True
        part.offsetNodePositionFlag2 = True
        part.offsetNodePositionFlag3 = True
        part.offsetNodePositionFlag4 = True

        part.nodeColour1 = Pens.Blue
        part.nodeColour2 = Pens.Blue
        part.nodeColour3 = Pens.Blue
        part.nodeColour4 = Pens.Blue

    End Sub

    ''' <summary>
    ''' Records the current state as a new undo step, where undoindex marks the current step in
    ''' undoArray.
    ''' </summary>
    Public Sub PushUndoState(ByRef undoArray As ArrayList, ByRef undoindex As Integer)
        Dim undoData As New UndoClass
        If Not undoArray Is Nothing Then
            ' When the index is not at the end, every later step is dropped first. The loop bounds
            ' are fixed at entry and each pass removes the element just after undoindex, so with 5
            ' steps and index 2, two removals leave 3.
            If (undoindex < undoArray.Count - 1) Then
                For i As Integer = undoindex + 1 To undoArray.Count - 1
                    undoArray.RemoveAt(undoindex + 1)
                Next
            End If
        End If
        ' FillUndoClass fills the new snapshot, which is appended, and undoindex moves to it as
        ' the last element.
        undoData.FillUndoClass()

        undoArray.Add(undoData)
        undoindex = undoArray.Count - 1
    End Sub


End Module
End Namespace
