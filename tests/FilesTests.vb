Imports System.IO
Imports PartLayout
Imports Selrorio
Imports FilesSteps

''' <summary>
''' File jobs: new, open, save, sub-circuits, devices, exports and close, each
''' through the main window's own menu item with Mono's file dialog answered.
''' </summary>
<Collection("UI")>
Public Class FilesTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "selrorio-files-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    Private Function Named(ByVal name As String) As String
        Return Path.Combine(folder, name)
    End Function

    ''' <summary>Runs a menu item whose file dialog is answered with <paramref name="file"/>.</summary>
    Private Sub Click(ByVal item As Func(Of ToolStripMenuItem), ByVal file As String)
        Ui.Run(Sub() item().PerformClick(), answerWith:=Sub(box) AnswerFile(box, file))
    End Sub

    ''' <summary>Port-line-port, plus with <paramref name="more"/> a via, a label and a copper pour.</summary>
    Private Sub Build(Optional ByVal more As Boolean = False)
        Ui.Run(Sub() FilesSteps.AddLibrary(more))
        Ui.Run(Sub() PlaceBoard(more))
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>An unsaved board asks first; Yes keeps the board, No clears board, library, pour and data.</summary>
    <Fact>
    Public Sub NewAsksFirstThenClearsTheBoardOnNo()
        Build(True)
        Ui.Run(Sub() FillSParameters(Frmmain.SParameterData, 4))
        Dim before = Ui.Read(Function() Describe())
        Assert.Equal(11, before.Count)
        Assert.False(Frmmain.savedFlag)
        Ui.Run(Sub() MainWindow().NewToolStripMenuItem.PerformClick(), answerWith:=Sub(box) WindowsSteps.PressButton(box, "Yes"))
        Assert.Contains("saveBoardQuestion", Ui.Boxes.Single())
        Assert.Equal(before, Ui.Read(Function() Describe()))
        Ui.Run(Sub() MainWindow().NewToolStripMenuItem.PerformClick(), answerWith:=Sub(box) WindowsSteps.PressButton(box, "No"))
        Assert.Single(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.Empty(Describe())
                   Assert.Empty(MainWindow().partsListBox.Items)
                   Assert.Equal({11, 1}, {Frmmain.SParameterData.noOfPoints, Frmmain.SParameterData.noOfSParameters})
                   Assert.Equal("40", MainWindow().NoOfPointsTextBox.Text)
                   Assert.Equal(250.0F, Frmmain.copperPourBottom.copperArrayList.Cast(Of PointF()).Single().Max(Function(p) p.X))
                   Assert.True(Frmmain.savedFlag)
                   MainWindow().NewToolStripButton.PerformClick()
               End Sub)
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' File>Save with "board_Far_Fields" typed writes that file, the suffix not added
    ''' twice; File>New, then File>Open of that file gives back every part (ports, line, via, label),
    ''' the library, the pour and both data sets.
    ''' </summary>
    <Fact>
    Public Sub SaveThenOpenGivesBackTheSameBoard()
        Build(True)
        Ui.Run(Sub()
                   FillSParameters(Frmmain.SParameterData, 4)
                   FillSParameters(Frmmain.FDTDSParameterData, 6, 2)
               End Sub)
        Dim before = Ui.Read(Function() Describe())
        Dim nodal = Ui.Read(Function() Rows(Frmmain.SParameterData, " "))
        Dim fdtd = Ui.Read(Function() Rows(Frmmain.FDTDSParameterData, " "))
        Click(Function() MainWindow().SaveToolStripMenuItem, Named("board_Far_Fields"))
        Assert.Single(Ui.Boxes)
        Assert.Equal({Named("board_Far_Fields")}, Directory.GetFiles(folder))
        Assert.True(Frmmain.savedFlag)
        Ui.Run(Sub() BoardSteps.NewBoard())
        Assert.Empty(Ui.Read(Function() Describe()))
        Click(Function() MainWindow().OpenToolStripMenuItem, Named("board_Far_Fields"))
        Assert.Single(Ui.Boxes)
        Assert.Equal(before, Ui.Read(Function() Describe()))
        Assert.Equal(nodal, Ui.Read(Function() Rows(Frmmain.SParameterData, " ")))
        Assert.Equal(fdtd, Ui.Read(Function() Rows(Frmmain.FDTDSParameterData, " ")))
        Ui.Run(Sub()
                   Assert.Equal(5, MainWindow().partsListBox.Items.Count)
                   Assert.EndsWith(": " & Named("board_Far_Fields"), MainWindow().Text)
               End Sub)
    End Sub

    ''' <summary>
    ''' Save without far fields writes name + "_Layout_Fieldsettings", the same bytes as the
    ''' far-field file up to where that one adds the simulation state (marker 58685, version 1, 4).
    ''' Opening it gives the board back.
    ''' </summary>
    <Fact>
    Public Sub SaveWithoutFarFieldsLeavesTheSimulationStateOut()
        Build()
        Dim before = Ui.Read(Function() Describe())
        Click(Function() MainWindow().SaveToolStripMenuItem, Named("a"))
        Click(Function() MainWindow().SaveWithoutFarFieldsToolStripMenuItem, Named("a"))
        Dim layout = File.ReadAllBytes(Named("a_Layout_Fieldsettings"))
        Dim farFields = File.ReadAllBytes(Named("a_Far_Fields"))
        Assert.Equal(layout, farFields.Take(layout.Length))
        Using reader As New BinaryReader(New MemoryStream(farFields.Skip(layout.Length).ToArray()))
            Assert.Equal({"58685", "1", "4"}, {reader.ReadString(), CStr(reader.ReadInt32()), CStr(reader.ReadInt32())})
        End Using
        Ui.Run(Sub() BoardSteps.NewBoard())
        Click(Function() MainWindow().OpenToolStripMenuItem, Named("a_Layout_Fieldsettings"))
        Assert.Single(Ui.Boxes)
        Assert.Equal(before, Ui.Read(Function() Describe()))
    End Sub

    ''' <summary>
    ''' A saved board of a line and a via opened to the clipboard follows the cursor; a click
    ''' at (150, 150) places both, the line's corner at the click and the via at its old offset
    ''' (-65.2, +75.2); the library takes both types. (With ports the paste stops: their list lines
    ''' lack the hidden port name it skips them by.)
    ''' </summary>
    <Fact>
    Public Sub OpenToClipboardPastesASavedBoardWhereClicked()
        Ui.Run(Sub()
                   BoardSteps.NewBoard()
                   BoardSteps.AddMicrostrip(50, 5)
                   BoardSteps.AddPart(9, Sub(f) f.LumpedTextBox.Text = "0.8")
                   MainWindow().partsFrm.Close()
               End Sub)
        Ui.Run(Sub()
                   PlaceAt(0, 125, 125, 1)
                   PlaceAt(1, 60, 200)
               End Sub)
        Click(Function() MainWindow().SaveToolStripMenuItem, Named("clip"))
        Ui.Run(Sub() BoardSteps.NewBoard())
        Click(Function() MainWindow().OpenToClipboardToolStripMenuItem, Named("clip_Far_Fields"))
        Assert.Single(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.Equal(Frmmain.CopyCutEnum.paste, Frmmain.copyCut)
                   Assert.Equal(2, Frmmain.currentpartObject.multipleDevice.partArray.Count)
                   Assert.Empty(Frmmain.boardComponentsTop)
                   Dim x = CInt(Frmmain.LayoutBoxMain.convertBoardToMouseX(150)), y = CInt(Frmmain.LayoutBoxMain.convertBoardToMouseY(150))
                   WindowsSteps.Raise(MainWindow().PictureBox1, "OnMouseEnter", EventArgs.Empty)
                   WindowsSteps.Raise(MainWindow().PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
                   WindowsSteps.ClickBoard(x, y)
               End Sub)
        Assert.Empty(Ui.Boxes)
        Ui.Run(Sub()
                   Dim placed = Frmmain.boardComponentsTop.Cast(Of partObjectClass)().ToList()
                   Assert.Equal({Frmmain.Microstriplinee, Frmmain.Viass}, placed.Select(Function(p) p.part.partType))
                   Assert.Equal(150, placed(0).part.positionX, 0)
                   Assert.Equal(150, placed(0).part.positionY, 0)
                   Assert.Equal(-65.24, placed(1).part.positionX - placed(0).part.positionX, 1)
                   Assert.Equal(75.2, placed(1).part.positionY - placed(0).part.positionY, 1)
                   Assert.Equal(2, Frmmain.parts.Count)
                   Assert.Equal(2, MainWindow().partsListBox.Items.Count)
               End Sub)
    End Sub

    ''' <summary>
    ''' A device saved from port-line-port opens as library part 4, a sub-circuit whose one
    ''' inner part (the line; ports become its two connectors) takes type number 4 and part number 1;
    ''' selecting its line puts it on the cursor to paste.
    ''' </summary>
    <Fact>
    Public Sub OpenAsDeviceAddsTheSubCircuitToTheLibrary()
        Build()
        Ui.Run(Sub() FillSParameters(Frmmain.SParameterData, 4))
        Click(Function() MainWindow().SParametersToolStripMenuItem2, Named("dev"))
        Click(Function() MainWindow().OpenAsDeviceToolStripMenuItem, Named("dev.CKT"))
        Assert.Single(Ui.Boxes)
        Ui.Run(Sub()
                   Dim device = DirectCast(Frmmain.parts(3), partObjectClass)
                   Assert.Equal(Frmmain.Subcircuitt, device.part.partType)
                   Assert.Equal(4, device.part.partTypeNumber)
                   Assert.Equal(2, device.part.numberOfPorts)
                   Dim inner = device.multipleDevice.partArray.Cast(Of partObjectClass)().Single()
                   Assert.Equal({Frmmain.Microstriplinee, "4", "1"}, {inner.part.partType, CStr(inner.part.partTypeNumber), CStr(inner.part.partNumber)})
                   Assert.Single(device.multipleDevice.deviceArray)
                   Assert.StartsWith("4 : S : " & Named("dev.CKT") & " ", CStr(MainWindow().partsListBox.Items(3)))
                   BoardSteps.SelectLine(3)
                   Assert.Equal(Frmmain.Subcircuitt, Frmmain.currentpartObject.part.partType)
                   Assert.Equal(Frmmain.CopyCutEnum.paste, Frmmain.copyCut)
               End Sub)
    End Sub

    ''' <summary>
    ''' File>Save as device with nodal and with FDTD S-parameters; each device, read back by
    ''' Open as device, holds its own data: the frequency in column 0 and S11, S12, S21, S22 in 1-4.
    ''' </summary>
    <Fact>
    Public Sub SaveAsDeviceStoresNodalOrFdtdSParameters()
        Build()
        Ui.Run(Sub()
                   FillSParameters(Frmmain.SParameterData, 4)
                   FillSParameters(Frmmain.FDTDSParameterData, 4, 2)
               End Sub)
        Click(Function() MainWindow().SParametersToolStripMenuItem2, Named("nodal"))
        Click(Function() MainWindow().FDTDParametersToolStripMenuItem, Named("fdtd"))
        Click(Function() MainWindow().OpenAsDeviceToolStripMenuItem, Named("nodal.CKT"))
        Click(Function() MainWindow().OpenAsDeviceToolStripMenuItem, Named("fdtd.CKT"))
        Assert.Single(Ui.Boxes)
        Ui.Run(Sub()
                   For Each d In {Tuple.Create(3, Frmmain.SParameterData), Tuple.Create(4, Frmmain.FDTDSParameterData)}
                       Dim device = DirectCast(DirectCast(Frmmain.parts(d.Item1), partObjectClass).multipleDevice.deviceArray(0), DeviceClass)
                       Assert.Equal({4, 4, 2}, {device.noOfPoints, device.noOfSParameters, CInt(device.noOfPorts)})
                       For p = 0 To 4
                           Assert.Equal(p * 500000000.0F, device.sParameters(p, 0).mag)
                           For k = 1 To 4
                               Dim s = d.Item2.sParameters(p, (k - 1) \ 2, (k - 1) Mod 2)
                               Assert.Equal({s.mag, s.ang, s.real}, {device.sParameters(p, k).mag, device.sParameters(p, k).ang, device.sParameters(p, k).real})
                           Next
                       Next
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' File>Export>Gerber writes four files. Top copper: outline 10..35 x 262..287 mm (25 mm
    ''' board, 10 mm offsets, Y from 297), the drawn pour and the upright line 3.136 x 5.371 mm ending
    ''' at (12.5, 12.5): X 19.364..22.5, Y 274.5..279.871. Drill file: tool T11 of 0.8 mm, the via
    ''' flashed at its position less half its 1 mm size. Plot file: header and outline. Fourth: empty.
    ''' </summary>
    <Fact>
    Public Sub GerberExportWritesCopperPlotDrillAndAnEmptyFile()
        Build(True)
        Click(Function() MainWindow().GerberToolStripMenuItem, Named("g"))
        Assert.Single(Ui.Boxes)
        Dim xy = Function(x As Single, y As Single) CInt(x * 1000) & "15897" & CInt((297 - y) * 1000)
        Dim closed = Function(corners As String()) {"15730" & corners(0) & "57937"}.Concat({1, 2, 3, 0}.Select(Function(i) "15730" & corners(i) & "57946")).ToArray()
        Dim copper = File.ReadAllLines(Named("g38365"))
        Dim at = Array.IndexOf(copper, "57913")
        Assert.Equal({"57928100001589728700057937", "157303500057946", "1589726200057946", "157301000057946", "1589726200057946", "15730100001589728700057946"}, copper.Skip(at + 1).Take(6))
        Dim pour = Ui.Read(Function() Frmmain.copperPourTop.copperArrayList.Cast(Of PointF())().Single())
        Dim pourLines = closed(pour.Take(4).Select(Function(c) xy(10 + c.X / 10, 10 + c.Y / 10)).ToArray())
        at = Array.IndexOf(copper, pourLines(0))
        Assert.Equal(pourLines, copper.Skip(at).Take(5))
        Dim lineLines = closed({xy(19.364215F, 17.129343F), xy(22.5, 17.129343F), xy(22.5, 22.5), xy(19.364215F, 22.5)})
        at = Array.IndexOf(copper, lineLines(0))
        Assert.Equal(lineLines, copper.Skip(at).Take(5))
        Dim via = Ui.Read(Function() Frmmain.boardComponentsTop.Cast(Of partObjectClass)().Single(Function(p) p.part.partType = Frmmain.Viass).part)
        Dim drill = File.ReadAllLines(Named("g38393"))
        Assert.Equal({"58030" & "11" & "58039" & "0.8" & "57813", "57913"}, drill.Skip(12).Take(2))
        Assert.Equal({"58021" & "11" & "57955", "57928" & xy(10 + via.positionX / 10 - 0.5F, 10 + via.positionY / 10 - 0.5F) & "57967", "57958"}, drill.Skip(19))
        Dim plot = File.ReadAllLines(Named("g38374"))
        Assert.Equal({"57806" & Named("g38374") & "57813", "57913", "57928100001589728700057937", "157303500057946", "1589726200057955", "157301000057955", "1589728700057955", "57958"}, plot.Skip(6).Take(1).Concat(plot.Skip(12)))
        Assert.Equal(0, New FileInfo(Named("g38406")).Length)
    End Sub

    ''' <summary>
    ''' The two S-parameter exports of each kind write every point of their data,
    ''' Touchstone-like with tabs to the name as typed, and with separator 7118 to name + 7761.
    ''' Point 3 is at 1.5 GHz with S11 0.4 (nodal) or 0.8 (FDTD) at 15 degrees.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub SParameterExportsWriteEveryPoint(ByVal fdtd As Boolean)
        Ui.Run(Sub()
                   BoardSteps.NewBoard()
                   FillSParameters(Frmmain.SParameterData, 4)
                   FillSParameters(Frmmain.FDTDSParameterData, 6, 2)
               End Sub)
        Dim data = If(fdtd, Frmmain.FDTDSParameterData, Frmmain.SParameterData)
        Click(Function() If(fdtd, MainWindow().FDTDSParametersPlotTouchstoneToolStripMenuItem, MainWindow().SParametersPlotTouchstoneToolStripMenuItem), Named("t.s2p"))
        Click(Function() If(fdtd, MainWindow().FDTDSParametersToolStripMenuItem, MainWindow().SParametersToolStripMenuItem1), Named("c"))
        Assert.Single(Ui.Boxes)
        Dim expected = Ui.Read(Function() Rows(data, vbTab))
        Assert.Equal(If(fdtd, 7, 5), expected.Count)
        Assert.StartsWith(String.Join(vbTab, "1.5", If(fdtd, "0.8", "0.4"), "15", ""), expected(3))
        Assert.Equal({"59316" & Named("t.s2p") & If(fdtd, ".fdtds", ""), "59391540345940850", String.Join(vbTab, "59415", ".s2p11", ".s2p12", ".s2p21", ".s2p22")}.Concat(expected),
                     File.ReadAllLines(Named("t.s2p")))
        Assert.Equal({"59316" & Named("c") & If(fdtd, "38492", ""), "59321", "594157118777011711877701271187770217118777022"}.Concat(expected.Select(Function(r) r.Replace(vbTab, "7118"))),
                     File.ReadAllLines(Named("c7761")))
    End Sub

    ''' <summary>
    ''' Each far-field cut writes, for points 0 to 40, a D-theta and a D-phi slice of 361
    ''' angles as frequency, angle and value: XY with the phi angles of column 0 (after a title),
    ''' XZ and YZ with the theta angles of columns 1 and 2. The FDTD run that fills the arrays stops
    ''' in its initialisation here, so the test sizes and fills them as it would.
    ''' </summary>
    <Fact>
    Public Sub FarFieldCutExportsWriteEveryFrequencySlice()
        Ui.Run(Sub()
                   BoardSteps.NewBoard()
                   Frmmain.AntennaLogFlag = False
                   FillSParameters(Frmmain.FDTDSParameterData, 40)
                   MainWindow().Redim_Farfield(40, 360, 2)
                   For c = 0 To 2
                       For a = 0 To 360
                           Frmmain.farfield_phi(a, c) = a
                           Frmmain.farfield_theta(a, c) = a - 180
                           For p = 0 To 40
                               Frmmain.farfield_D_Theta(p, a, c) = p + c / 10.0F
                               Frmmain.farfield_D_Phi(p, a, c) = -p - c / 10.0F
                           Next
                       Next
                   Next
               End Sub)
        Click(Function() MainWindow().AntennaXYCSVToolStripMenuItem, Named("xy"))
        Click(Function() MainWindow().AntennaXZCSVToolStripMenuItem, Named("xz"))
        Click(Function() MainWindow().AntennaYZCSVToolStripMenuItem, Named("yz"))
        Assert.Single(Ui.Boxes)
        For Each plane In {Tuple.Create("xy", 0, 2, 90), Tuple.Create("xz", 1, 0, -90), Tuple.Create("yz", 2, 0, -90)}
            Dim lines = File.ReadAllLines(Named(plane.Item1 & "106997761"))
            Assert.Equal(plane.Item3 + 41 * 2 * 366, lines.Length)
            ' Point 3 (1.5 GHz): its D-phi slice, the line of angle index 90.
            Dim slice = lines.Skip(plane.Item3 + (3 * 2 + 1) * 366).ToArray()
            Assert.Equal({"592084059257360", "59316" & {"10810", "11004", "11198"}(plane.Item2) & "59301", ""}, slice.Take(3))
            Assert.Equal("1.5E+09" & "7118" & plane.Item4 & "7118" & CStr(CSng(-3 - plane.Item2 / 10.0F)), slice(3 + 90))
        Next
    End Sub

    ''' <summary>
    ''' With the device saved from the nodal data on the cursor, the three device exports
    ''' write Z = 50 (I + S)(I - S)^-1, Y = Z^-1 and S itself for every point, as worked by hand for
    ''' point 0: Z11 63.016, Z12 14.289 at -10, Z21 15.588 at 10, Z22 66.913 ohm; Y12 0.003578 S at 170.
    ''' </summary>
    <Fact>
    Public Sub DeviceExportsWriteZYAndSParameters()
        Build()
        Ui.Run(Sub() FillSParameters(Frmmain.SParameterData, 4))
        Click(Function() MainWindow().SParametersToolStripMenuItem2, Named("dev"))
        Click(Function() MainWindow().OpenAsDeviceToolStripMenuItem, Named("dev.CKT"))
        Ui.Run(Sub() BoardSteps.SelectLine(3))
        Click(Function() MainWindow().DeviceToZParametersToolStripMenuItem, Named("z"))
        Click(Function() MainWindow().DeviceToYParametersToolStripMenuItem, Named("y"))
        Click(Function() MainWindow().DeviceSParametersToolStripMenuItem, Named("s"))
        Assert.Single(Ui.Boxes)
        Dim numbers = Function(line As String, separator As String) line.Split({separator}, StringSplitOptions.None).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray()
        Dim z = File.ReadAllLines(Named("z.z2p"))
        Assert.Equal(String.Join(vbTab, "59415", "Selrorio11", "Selrorio12", "Selrorio21", "Selrorio22"), z(2))
        Assert.Equal({0, 63.016, 0, 14.289, -10, 15.588, 10, 66.913, 0}, numbers(z(3), vbTab).Select(Function(v) Math.Round(v, 3)))
        Assert.Equal({2, 137.35, 84.22, 144.13, 94.82, 146.95, 114.82, 145.31, 85.4}, numbers(z(7), vbTab).Select(Function(v) Math.Round(v, 2)))
        Dim y = File.ReadAllLines(Named("y7761"))
        Assert.Equal(8, y.Length)
        Assert.Equal({0, 0.016754, 0, 0.003578, 170, 0.003903, -170, 0.015778, 0}, numbers(y(3), "7118").Select(Function(v) Math.Round(v, 6)))
        Assert.Equal(Ui.Read(Function() Rows(Frmmain.SParameterData, vbTab)), File.ReadAllLines(Named("s.s2p")).Skip(3))
        ' In the log format each magnitude is written in dB: 20 log10 |S11|.
        Try
            Frmmain.magAngCSVFlag = False : Frmmain.logCSVFlag = True
            Click(Function() MainWindow().DeviceSParametersToolStripMenuItem, Named("slog"))
        Finally
            Frmmain.magAngCSVFlag = True : Frmmain.logCSVFlag = False
        End Try
        Dim s11 = Ui.Read(Function() Frmmain.SParameterData.sParameters(0, 0, 0).mag)
        Assert.Equal(20 * Math.Log10(s11), numbers(File.ReadAllLines(Named("slog.s2p"))(3), vbTab)(1), 3)
    End Sub

    ''' <summary>A port placed before its line is still linked to the line's node in the saved device.</summary>
    <Fact>
    Public Sub SaveAsDeviceLinksAPortPlacedBeforeItsLine()
        Ui.Run(Sub() FilesSteps.AddLibrary())
        Ui.Run(Sub()
                   PlaceAt(0, 113.3, 133.0)
                   PlaceAt(1, 125, 125, 1)
                   PlaceAt(2, 113.3, 79.3)
                   MainWindow().CursorOffToolStripButton.PerformClick()
                   JoinAt(109.4, 125)
                   JoinAt(109.4, 71.3)
                   FillSParameters(Frmmain.SParameterData, 4)
               End Sub)
        Click(Function() MainWindow().SParametersToolStripMenuItem2, Named("first"))
        Click(Function() MainWindow().OpenAsDeviceToolStripMenuItem, Named("first.CKT"))
        Ui.Run(Sub() Assert.Equal(2, DirectCast(Frmmain.parts(3), partObjectClass).part.numberOfPorts))
    End Sub

    ''' <summary>
    ''' Closing with an unsaved board asks first; Yes keeps the window open and writes no
    ''' settings; No closes it and writes the settings file.
    ''' </summary>
    <Fact>
    Public Sub CloseAsksWhenUnsavedAndYesKeepsTheWindow()
        Build()
        Dim settings = Ui.Read(Function() MainWindow().setUpPath & MainWindow().setUpFile)
        File.Delete(settings)
        Assert.False(Frmmain.savedFlag)
        Ui.Run(Sub() MainWindow().Close(), answerWith:=Sub(box) WindowsSteps.PressButton(box, "Yes"))
        Assert.Contains("formClosingQuestion", Ui.Boxes.Single())
        Ui.Run(Sub() Assert.True(MainWindow().Visible))
        Assert.False(File.Exists(settings))
        Ui.Run(Sub() MainWindow().Close(), answerWith:=Sub(box) WindowsSteps.PressButton(box, "No"))
        Assert.Single(Ui.Boxes)
        Assert.True(File.Exists(settings))
        Ui.Run(Sub() BoardSteps.NewBoard())
        Assert.Empty(Ui.Boxes)
    End Sub

    ''' <summary>
    ''' Open clears the design before it reads the header, so a file that is no project (here a
    ''' device file) leaves an empty board and library, without an error, under the file's name.
    ''' </summary>
    <Fact>
    Public Sub OpenOfAFileThatIsNoProjectLeavesAnEmptyDesign()
        Build()
        Ui.Run(Sub() FillSParameters(Frmmain.SParameterData, 4))
        Click(Function() MainWindow().SParametersToolStripMenuItem2, Named("dev"))
        Click(Function() MainWindow().OpenToolStripMenuItem, Named("dev.CKT"))
        Assert.Single(Ui.Boxes)
        Ui.Run(Sub()
                   Assert.Empty(Describe())
                   Assert.Empty(MainWindow().partsListBox.Items)
                   Assert.EndsWith(Named("dev.CKT"), MainWindow().Text)
               End Sub)
    End Sub

    ''' <summary>
    ''' Open to clipboard refuses a board saved on another substrate: with Er 3 typed into the Parts
    ''' window, the saved Er 4.4 is named in a message and nothing is put on the cursor.
    ''' </summary>
    <Fact>
    Public Sub OpenToClipboardRefusesABoardOfAnotherSubstrate()
        Build()
        Click(Function() MainWindow().SaveToolStripMenuItem, Named("b"))
        Dim setEr = Sub(er As String)
                        Ui.Run(Sub()
                                   MainWindow().NewpartToolStripButton.PerformClick()
                                   MainWindow().partsFrm.ErTextBox.Text = er
                                   WindowsSteps.Raise(MainWindow().partsFrm.ErTextBox, "OnLostFocus", EventArgs.Empty)
                                   MainWindow().partsFrm.Close()
                               End Sub)
                    End Sub
        setEr("3")
        Try
            Assert.Equal(3.0F, Frmmain.Permittivity)
            Click(Function() MainWindow().OpenToClipboardToolStripMenuItem, Named("b_Far_Fields"))
            Assert.Contains("588224.458829", Ui.Boxes(1))
            Ui.Run(Sub()
                       Assert.NotEqual(Frmmain.CopyCutEnum.paste, Frmmain.copyCut)
                       Assert.Empty(Frmmain.currentpartObject.multipleDevice.partArray)
                   End Sub)
        Finally
            setEr("4.4")
        End Try
        Assert.Equal(4.4F, Frmmain.Permittivity)
    End Sub

    ''' <summary>Far-field cuts need the FDTD data of every point: after New there is none, and the export stops with an error box.</summary>
    <Fact>
    Public Sub FarFieldCutBeforeAnFdtdRunStopsWithAnError()
        Ui.Run(Sub() BoardSteps.NewBoard())
        Click(Function() MainWindow().AntennaXYCSVToolStripMenuItem, Named("xy"))
        Assert.Equal(2, Ui.Boxes.Count)
        Assert.Contains("Index was outside the bounds of the array.", Ui.Boxes(1))
    End Sub
End Class
