' Configures the parts dialog: it stores new parts and a device, hands out the next part number,
' and changes its input controls whenever the user picks a part type in partsSelectListBox. Add
' puts a clone of the given part into partArrayList, AddDevice writes the device to Frmmain, and
' partNumber reads Frmmain.pNumber after running FindNextpartNumber. HandlePartSelection first
' records the chosen index in AppAccessors.Forms2.MainForm.partSelected and applies a small common
' reset. It then runs the block for that index, which enables or disables fields, relabels them,
' fills defaults, and shows a help text and picture. Any control a block does not touch keeps
' whatever state the previous selection left it in.
Imports System.IO
Imports LogicNP.CryptoLicensing
Imports PartLayout


Namespace Selrorio
Partial Public Class partsForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Write-only. The list receives the object returned by newPart.Clone, not newPart itself. A
    ''' Nothing newPart throws NullReferenceException at the Clone call, before anything is added.
    ''' </summary>
    Public WriteOnly Property Add() As partObjectClass

        Set(ByVal newPart As partObjectClass) 'newPart: the added part

            Dim newerPart As New partObjectClass
            ' The instance created on the line above is replaced here, and only the cloned object
            ' is kept. CType throws InvalidCastException if Clone returns something that is not a
            ' partObjectClass.
            newerPart = CType(newPart.Clone, partObjectClass)

            ' ArrayList.Add appends at the end and returns the new item's zero-based index. For
            ' example, it returns 3 when the list already held three parts. Duplicates are not
            ' checked.
            Dim partIndex As Integer = partArrayList.Add(newerPart)


        End Set
    End Property


    ''' <summary>
    ''' Write-only. It stores the device directly into the Frmmain.device field and replaces any
    ''' device set earlier.
    ''' </summary>
    WriteOnly Property AddDevice() As DeviceClass

        Set(ByVal newDevice As DeviceClass)

            Frmmain.device = newDevice
        End Set
    End Property

    ''' <summary>
    ''' Every read has a side effect. FindNextpartNumber runs first, and only then is the value
    ''' taken from Frmmain.pNumber. Two reads in a row can therefore return different numbers if
    ''' that method changes it. Reading pNumber before the call would return whatever the previous
    ''' search left there.
    ''' </summary>
    ReadOnly Property partNumber() As Single

        Get
            FindNextpartNumber()
            Return Frmmain.pNumber
        End Get

    End Property



    ''' <summary>
    ''' Runs on every SelectedIndexChanged of partsSelectListBox, including changes made from code.
    ''' The list position itself is the part-type code used in the Select Case. The order of items
    ''' in the list box must therefore match the case numbers, or each part would show another
    ''' part's controls.
    ''' </summary>
    Private Sub HandlePartSelection(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles partsSelectListBox.SelectedIndexChanged




        ' Any exception from here to the end is caught and reported. Controls changed before the
        ' failure stay changed, so the form can be left half configured.
        Try

            ' Written before the Select Case because the shared 7/14 block reads it back to choose
            ' between device and antenna text. A SelectedIndex of -1 (nothing selected) matches no
            ' case, so only the reset below is applied.
            AppAccessors.Forms2.MainForm.partSelected = partsSelectListBox.SelectedIndex


            ' Common reset applied for every selection. It re-enables LumpedComboBox, which cases
            ' 13, 15 and 16 switch off, and restores the length caption that case 6 changes. Every
            ' other control is left as the previous case set it.
            wLabel.Text = "W = 0"
            LenghtLabel.Text = "Lenght = 0"
            LumpedComboBox.Enabled = True
            DesignFrequencyTextBox.Enabled = True
            DeviceLabel.Enabled = True
            ' Selecting any part clears the footprint choice. Cases 7 and 14 clear it again
            ' together with the footprint text.
            footPrintSelectedFlag = False

            ' Only cases 6, 15 and 16 build help text in this variable. It is a plain String built
            ' up by concatenation, with vbCrLf line breaks.
            Dim footStringBuilder As String

            Select Case AppAccessors.Forms2.MainForm.partSelected

                ' Lumped element: analysis and synthesis are off, and the lumped value field is
                ' active and refilled from Frmmain.lumpedTextBoxText. ErTextBox, hTextBox and
                ' ThicknessTextBox are not set here, so they keep the state the previous part
                ' left.
                Case 0 'Lumped
                    AnalyzeButton.Enabled = False
                    SynthesizeButton.Enabled = False
                    DeviceButton.Enabled = False

                    LumpedLabel.Text = "Lumped Element, Z or Y"
                    LumpedTextBox.Enabled = True

                    ImpedanceTextBox.Enabled = False

                    AngleTextBox.Enabled = False
                    CouplingTextBox.Enabled = False
                    LumpedTextBox.Enabled = True

                    PortNumberLabel.Text = "Port Number"
                    PortNumberTextBox.Enabled = True
                    ' Cases 0 to 2 blank the port number so that a value shown for a port part
                    ' (case 5) does not carry over into an ordinary part.
                    PortNumberTextBox.Text = ""


                    WidthTextBox.Enabled = True
                    LengthTextBox.Enabled = True

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False

                    ' The second width box is enabled but its caption is blanked. Case 10 gives
                    ' the same box a length caption.
                    Width2TextBox.Enabled = True

                    Width2Label.Text = " "
                    LumpedTextBox.Text = Frmmain.lumpedTextBoxText

                    FootPrintTextBox.Enabled = False
                    RichTextBox1.Text = " In Frequency Domain Anaylsis, Current source is connected to a lumped device. Then, the circuit is solved for the voltage across the lumped device." 'lumped

                    PictureBox2.Image = Frmmain.LumpedImage


                ' Microstrip line: Analyze and Synthesize are enabled, along with the impedance,
                ' angle, dielectric and geometry inputs.
                Case 1 'microstripLine


                    AnalyzeButton.Enabled = True
                    SynthesizeButton.Enabled = True
                    DeviceButton.Enabled = False

                    ' ImpedanceLabel is relabelled only in this case. Other cases keep whatever
                    ' caption it already has.
                    ImpedanceLabel.Text = "Impedance, Z =(Ohms)"
                    ImpedanceTextBox.Enabled = True

                    ErTextBox.Enabled = True
                    AngleTextBox.Enabled = True
                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True

                    CouplingTextBox.Enabled = False
                    LumpedTextBox.Enabled = False

                    PortNumberLabel.Text = "Port Number"
                    PortNumberTextBox.Enabled = True
                    PortNumberTextBox.Text = ""

                    WidthTextBox.Enabled = True
                    LengthTextBox.Enabled = True

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False

                    Width2TextBox.Enabled = False

                    FootPrintTextBox.Enabled = False
                    RichTextBox1.Text = "Bilinear transform: y = s, s = iw, thus s = i2pi*F, F = Design Frequency Theta = Length * 360 * sqrt(Re) / Wavelength" 'microstrip

                    PictureBox2.Image = Frmmain.MicrostripImage


                ' Coupled lines add the coupling input and sTextBox. This is the only case that
                ' enables sTextBox.
                Case 2 'CoupledLines

                    AnalyzeButton.Enabled = True
                    SynthesizeButton.Enabled = True
                    DeviceButton.Enabled = False

                    ImpedanceTextBox.Enabled = True
                    ErTextBox.Enabled = True
                    AngleTextBox.Enabled = True
                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True

                    CouplingTextBox.Enabled = True
                    LumpedTextBox.Enabled = False

                    PortNumberLabel.Text = "Port Number"
                    PortNumberTextBox.Enabled = True
                    PortNumberTextBox.Text = ""

                    WidthTextBox.Enabled = True
                    LengthTextBox.Enabled = True

                    sTextBox.Enabled = True
                    DeviceTextBox.Enabled = False

                    Width2TextBox.Enabled = False

                    ' These four result captions are set to even/odd-mode names here. Case 8
                    ' reuses the same labels for other quantities, so each case that shows them
                    ' must set them itself.
                    ZoeLabel.Text = "Zoe = "
                    ZooLabel.Text = "Zoo = "
                    ErevenLabel.Text = "Ereven = "
                    EroddLabel.Text = "Erodd = "

                    FootPrintTextBox.Enabled = False
                    PictureBox2.Image = Frmmain.CoupledLinesImage
                    RichTextBox1.Text = "2x2 SYMMETRICAL COUPLER" 'coupled lines

                ' Open end takes only impedance and substrate inputs. The port, width, length and
                ' angle fields are all disabled.
                Case 3 'Open End
                    AnalyzeButton.Enabled = False
                    SynthesizeButton.Enabled = False
                    DeviceButton.Enabled = False

                    ImpedanceTextBox.Enabled = True
                    ErTextBox.Enabled = True

                    AngleTextBox.Enabled = False


                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True

                    CouplingTextBox.Enabled = False
                    LumpedTextBox.Enabled = False

                    PortNumberTextBox.Enabled = False
                    WidthTextBox.Enabled = False
                    LengthTextBox.Enabled = False

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False

                    RichTextBox1.Text = "Open End Effect Radiation From Open End  Microstrip Line Is calculated And added to the lumped element When radiation is selected." 'open end
                    PictureBox2.Image = Frmmain.OpenLargeImage

                    FootPrintTextBox.Enabled = False


                ' Earth uses exactly the same field set as the open end in case 3. Only the help
                ' text and picture differ.
                Case 4 'earth
                    AnalyzeButton.Enabled = False
                    SynthesizeButton.Enabled = False
                    DeviceButton.Enabled = False

                    ImpedanceTextBox.Enabled = True
                    ErTextBox.Enabled = True
                    AngleTextBox.Enabled = False

                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True

                    CouplingTextBox.Enabled = False
                    LumpedTextBox.Enabled = False

                    PortNumberTextBox.Enabled = False

                    WidthTextBox.Enabled = False
                    LengthTextBox.Enabled = False

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False

                    FootPrintTextBox.Enabled = False

                    RichTextBox1.Text = "Bottom Of Substrate, Current Sink, There can only be one Earth in A circuit." 'earth
                    PictureBox2.Image = Frmmain.EarthLargeImage

                ' Port: the port-number box is prefilled from Frmmain.portNumber instead of being
                ' cleared, and its caption becomes plural.
                Case 5
                    AnalyzeButton.Enabled = False
                    SynthesizeButton.Enabled = False
                    DeviceButton.Enabled = False

                    ImpedanceTextBox.Enabled = False
                    ErTextBox.Enabled = True
                    AngleTextBox.Enabled = False

                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True

                    CouplingTextBox.Enabled = False
                    LumpedTextBox.Enabled = False

                    PortNumberLabel.Text = "Port Numbers"
                    PortNumberTextBox.Enabled = True
                    PortNumberTextBox.Text = Frmmain.portNumber

                    WidthTextBox.Enabled = False
                    LengthTextBox.Enabled = False

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False

                    FootPrintTextBox.Enabled = False

                    RichTextBox1.Text = "Port, Current source, current out, N-Port Ranges From 1 to n. Range will adjust. Also Port Number automatically corresponds with Excel number" 'port
                    PictureBox2.Image = Frmmain.PortLarge

                ' MMIC microstrip: Analyze and Synthesize are on, but the angle and port fields
                ' are off. The length caption switches to mils, and the reset at the top restores
                ' it on the next selection.
                Case 6
                    ' MMIC MicrostripLine
                    AnalyzeButton.Enabled = True
                    SynthesizeButton.Enabled = True
                    DeviceButton.Enabled = False

                    ImpedanceTextBox.Enabled = True
                    ErTextBox.Enabled = True
                    AngleTextBox.Enabled = False
                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True

                    CouplingTextBox.Enabled = False
                    LumpedTextBox.Enabled = False

                    PortNumberTextBox.Enabled = False

                    WidthTextBox.Enabled = True
                    LengthTextBox.Enabled = True

                    LenghtLabel.Text = "Lenght (mils)"

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False


                    FootPrintTextBox.Enabled = False

                    ' Three help lines joined with vbCrLf. The last line has no trailing break.
                    footStringBuilder = "W = Width of Microstrip Line (mils)" & vbCrLf
                    footStringBuilder = footStringBuilder & "Inner Vert Shunt Length = Length of First Vertical Microstrip Line" & vbCrLf
                    footStringBuilder = footStringBuilder & "Length of Second Vertical Line := Twice Length 1 from middle of First Vertical Line "

                    RichTextBox1.Text = footStringBuilder ' Length 2 := 2 * Inner Vert Shunt Length
                    PictureBox2.Image = Frmmain.JunctionImage

                ' Device and antenna share one block because both take a device file name in
                ' LumpedTextBox. Only the help text and picture depend on which of the two indexes
                ' was picked.
                Case 7, 14
                    'device
                    AnalyzeButton.Enabled = False
                    SynthesizeButton.Enabled = False
                    ' Clears the device-button flag so that a new device selection starts as not
                    ' yet clicked. FootPrintButton is enabled here, and nothing in this handler
                    ' disables it again.
                    deviceButtonClickFlag = False
                    DeviceButton.Enabled = True
                    FootPrintButton.Enabled = True
                    ImpedanceTextBox.Enabled = True
                    ErTextBox.Enabled = True
                    AngleTextBox.Enabled = False

                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True
                    CouplingTextBox.Enabled = False
                    ' LumpedTextBox is reused for the file name, with its caption and text swapped
                    ' below. The text comes from Frmmain.deviceTextBoxText rather than the lumped
                    ' value.
                    LumpedTextBox.Enabled = True

                    PortNumberTextBox.Enabled = False

                    WidthTextBox.Enabled = True
                    LengthTextBox.Enabled = True

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = True
                    LumpedLabel.Text = "Device file name (*.dev)"
                    LumpedTextBox.Text = Frmmain.deviceTextBoxText

                    FootPrintTextBox.Enabled = True


                    ' Resets the footprint flag on Frmmain.currentpartEmpty.part, so a footprint
                    ' chosen for an earlier device does not carry into this one.
                    Frmmain.currentpartEmpty.part.footPrintFlag = False
                    ' Reads back the value stored at the top of the handler. Only 7 or 14 can
                    ' reach this block, so exactly one of the two branches runs.
                    If AppAccessors.Forms2.MainForm.partSelected = 7 Then
                        RichTextBox1.Text = "Click Device Button To Read S Parameters From Text File. Enter File Name as Input in Text Box" 'device
                        PictureBox2.Image = Frmmain.DeviceImage
                    ElseIf AppAccessors.Forms2.MainForm.partSelected = 14 Then
                        RichTextBox1.Text = "Read Antenna Data From Realacy Generated File. S simulation real. Enter Device File Name In Text Box" ' antenna
                        PictureBox2.Image = Frmmain.AntennaImage
                    End If
                    ' Repeats the reset at the top and also empties the footprint text box. No
                    ' other case clears that box.
                    footPrintSelectedFlag = False
                    FootPrintTextBox.Text = ""
                ' Radial stub: the lumped field becomes the inner radius. It is forced to 70.25
                ' mils on each selection, which overwrites any value typed earlier.
                Case 8
                    Dim temporaryStub As New RadialStubClass

                    AnalyzeButton.Enabled = True
                    SynthesizeButton.Enabled = True
                    DeviceButton.Enabled = False

                    Width2TextBox.Enabled = False
                    ImpedanceTextBox.Enabled = True
                    ErTextBox.Enabled = True
                    AngleTextBox.Enabled = True
                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True
                    LumpedTextBox.Enabled = True

                    LumpedLabel.Text = "Inner Radius (mils)"
                    CouplingTextBox.Enabled = False
                    LumpedTextBox.Text = "70.25"

                    PortNumberTextBox.Enabled = False

                    WidthTextBox.Enabled = False
                    LengthTextBox.Enabled = False
                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False


                    ' For this part the result captions mean stub length, width, height and
                    ' thickness. They replace the even/odd-mode names that case 2 sets.
                    ZoeLabel.Text = "Length = "
                    ZooLabel.Text = "W =  "
                    ErevenLabel.Text = "Height, h = "
                    EroddLabel.Text = "Thickness, t = "


                    FootPrintTextBox.Enabled = False
                    RichTextBox1.Text = "Open Ended Reflection" 'radial stub
                    PictureBox2.Image = Frmmain.RadialStubImage



                ' Vias: the lumped field holds the inner radius, set to 37.5 mils on each
                ' selection, and DeviceTextBox is reused for the outer radius.
                Case 9
                    ' vias

                    AnalyzeButton.Enabled = True
                    SynthesizeButton.Enabled = True
                    DeviceButton.Enabled = False

                    WidthTextBox.Enabled = True
                    Width2TextBox.Enabled = False
                    LengthTextBox.Enabled = True

                    ImpedanceTextBox.Enabled = True
                    ErTextBox.Enabled = True

                    AngleTextBox.Enabled = False

                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True
                    LumpedTextBox.Enabled = True

                    LumpedLabel.Text = "Inner Radius (mils)"
                    CouplingTextBox.Enabled = False
                    LumpedTextBox.Text = "37.5"

                    PortNumberTextBox.Enabled = False

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = True
                    ' This caption is not restored by the reset at the top. It stays as outer
                    ' radius until another block changes it.
                    DeviceLabel.Text = "Outer Radius (mils)"

                    FootPrintTextBox.Enabled = False
                    RichTextBox1.Text = "Outer Radius := Inner Radius + Thickness (mils) Capacitance per area = frequency * 1.41593 / outer Radius Inductance = thickness *  3.38768e-4 * Ln(outerRadius/iner radius)"
                    PictureBox2.Image = Frmmain.ViasLargeImage

                ' Wires: the second width box becomes the wire length field, filled from
                ' Frmmain.wireHeight. The lumped field is refilled from Frmmain.lumpedTextBoxText,
                ' as in case 0.
                Case 10 'wires
                    AnalyzeButton.Enabled = False
                    SynthesizeButton.Enabled = False
                    DeviceButton.Enabled = False

                    LumpedLabel.Text = "Lumped Element, Z or Y"
                    LumpedTextBox.Enabled = True

                    ImpedanceTextBox.Enabled = False
                    ErTextBox.Enabled = True
                    AngleTextBox.Enabled = False

                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True

                    CouplingTextBox.Enabled = False
                    LumpedTextBox.Text = Frmmain.lumpedTextBoxText

                    PortNumberTextBox.Enabled = False

                    WidthTextBox.Enabled = True

                    Width2Label.Text = "Lenght (mils)"
                    Width2TextBox.Text = Frmmain.wireHeight
                    Width2TextBox.Enabled = True

                    LengthTextBox.Enabled = True

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False

                    FootPrintTextBox.Enabled = False
                    RichTextBox1.Text = "Each Wire Is modeled As an Inductor (mils)" 'wires
                    PictureBox2.Image = Frmmain.WireImage

                ' Diagonal line: analysis and synthesis are off, and the width, second width,
                ' length and angle inputs are on.
                Case 11 'diagonalline
                    AnalyzeButton.Enabled = False
                    SynthesizeButton.Enabled = False
                    DeviceButton.Enabled = False

                    ImpedanceTextBox.Enabled = True
                    ErTextBox.Enabled = True
                    AngleTextBox.Enabled = True

                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True

                    CouplingTextBox.Enabled = False
                    LumpedTextBox.Enabled = False

                    PortNumberTextBox.Enabled = False

                    WidthTextBox.Enabled = True
                    Width2TextBox.Enabled = True
                    LengthTextBox.Enabled = True

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False

                    FootPrintTextBox.Enabled = False
                    ' The taper list is cleared before adding because Items.Add appends, so
                    ' repeated selections would otherwise stack duplicate entries. After this,
                    ' only Linear is offered.
                    DiagonalTaperComboBox.Items.Clear()

                    Dim linear As Integer
                    linear = DiagonalTaperComboBox.Items.Add("Linear")
                    DiagonalTaperComboBox.Text = "Linear"

                    ' Called after the list and Text are set, so it runs against this selection's
                    ' taper choice.
                    ApplyDiagonalTaperState()
                    PictureBox2.Image = Frmmain.DiagonalLineImage

                ' Tapered line: the same field set as the diagonal line. The taper list offers
                ' Hyperbolic and Linear, with Hyperbolic preselected.
                Case 12 'linear/hyperbolic
                    AnalyzeButton.Enabled = False
                    SynthesizeButton.Enabled = False
                    DeviceButton.Enabled = False

                    ImpedanceTextBox.Enabled = True
                    ErTextBox.Enabled = True
                    AngleTextBox.Enabled = True

                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True

                    CouplingTextBox.Enabled = False
                    LumpedTextBox.Enabled = False

                    PortNumberTextBox.Enabled = False


                    WidthTextBox.Enabled = True
                    Width2TextBox.Enabled = True
                    LengthTextBox.Enabled = True

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False

                    FootPrintTextBox.Enabled = False
                    ' Clearing first keeps the list at exactly two items no matter how often this
                    ' part is picked.
                    DiagonalTaperComboBox.Items.Clear()

                    Dim hyperbolic As Integer
                    hyperbolic = DiagonalTaperComboBox.Items.Add("Hyperbolic")
                    DiagonalTaperComboBox.Items.Add("Linear")
                    DiagonalTaperComboBox.Text = "Hyperbolic"

                    ApplyDiagonalTaperState()
                    PictureBox2.Image = Frmmain.TaperLineImage

                ' Label part: almost every input is off, and the port-number box is reused as the
                ' label text entry, with its caption changed to match.
                Case 13

                    'labels
                    AnalyzeButton.Enabled = False
                    SynthesizeButton.Enabled = False
                    DeviceButton.Enabled = False

                    ImpedanceTextBox.Enabled = False
                    ErTextBox.Enabled = True
                    ' DesignFrequencyTextBox is disabled in cases 13, 15 and 16. The reset at the
                    ' top of this method enables it again.
                    DesignFrequencyTextBox.Enabled = False
                    AngleTextBox.Enabled = False

                    hTextBox.Enabled = True
                    ThicknessTextBox.Enabled = True

                    CouplingTextBox.Enabled = False
                    LumpedComboBox.Enabled = False
                    LumpedTextBox.Enabled = False

                    PortNumberTextBox.Enabled = True
                    PortNumberLabel.Text = "Label"

                    WidthTextBox.Enabled = False
                    LengthTextBox.Enabled = False

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False

                    FootPrintTextBox.Enabled = False
                    RichTextBox1.Text = "Optional Decription Label Before Tag A Part With A Number" 'labels
                    PictureBox2.Image = Frmmain.LabelLarge

                ' Ideal transformer: every numeric input, including design frequency, is disabled.
                ' Of the controls this block sets, only FootPrintTextBox is enabled.
                Case 15
                    AnalyzeButton.Enabled = False
                    SynthesizeButton.Enabled = False
                    DeviceButton.Enabled = False

                    ImpedanceTextBox.Enabled = False
                    ErTextBox.Enabled = False
                    DesignFrequencyTextBox.Enabled = False
                    AngleTextBox.Enabled = False

                    hTextBox.Enabled = False
                    ThicknessTextBox.Enabled = False

                    CouplingTextBox.Enabled = False
                    LumpedComboBox.Enabled = False
                    LumpedTextBox.Enabled = False

                    PortNumberTextBox.Enabled = False

                    WidthTextBox.Enabled = False
                    LengthTextBox.Enabled = False

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False
                    ' DeviceLabel is disabled here and in case 16. The reset at the top re-enables it.
                    DeviceLabel.Enabled = False

                    FootPrintTextBox.Enabled = True


                    ' Two help paragraphs joined by vbCrLf, with one more break appended on the
                    ' next line.
                    footStringBuilder = "The first input power port is from node p1 to node p2. The second input power port is from node p4 to p3. Output power port is from node p1 to p3." & vbCrLf & "The impedance of the idea transformer is equal to [[1,0],[0,n]] where n = [N1/N2]"
                    footStringBuilder = footStringBuilder & vbCrLf
                    RichTextBox1.Text = footStringBuilder
                    PictureBox2.Image = Frmmain.idealTransformerImage


                ' Mutual inductor: the same control set as the ideal transformer in case 15. Only
                ' the help text and picture differ.
                Case 16

                    AnalyzeButton.Enabled = False
                    SynthesizeButton.Enabled = False
                    DeviceButton.Enabled = False

                    ImpedanceTextBox.Enabled = False
                    ErTextBox.Enabled = False
                    DesignFrequencyTextBox.Enabled = False
                    AngleTextBox.Enabled = False

                    hTextBox.Enabled = False
                    ThicknessTextBox.Enabled = False

                    CouplingTextBox.Enabled = False
                    LumpedComboBox.Enabled = False
                    LumpedTextBox.Enabled = False

                    PortNumberTextBox.Enabled = False

                    WidthTextBox.Enabled = False
                    LengthTextBox.Enabled = False

                    sTextBox.Enabled = False
                    DeviceTextBox.Enabled = False
                    DeviceLabel.Enabled = False

                    FootPrintTextBox.Enabled = True

                    footStringBuilder = "The first input power port is from node p1 to node p2. The second input power port is from node p4 to p3. Output power port is from node p1 to p3." & vbCrLf & "The impedance of the mutaul inductor is equal to [[Z11,Z12],[Z12,Z22]] =" & vbCrLf & "[[S11, S11Inductance - S12 CF Equals S12 Inductance],[S21Inductance,S22]]"
                    footStringBuilder = footStringBuilder & vbCrLf

                    RichTextBox1.Text = footStringBuilder
                    PictureBox2.Image = Frmmain.mutualInductorImage

            End Select
        Catch ex As Exception

            ' The exception is shown to the user and not rethrown, so a failed selection change
            ' never propagates out of the event.
            ChartUtilities.ShowErrorMessage("partNumber_Changed", ex)
        End Try

    End Sub

End Class
End Namespace
