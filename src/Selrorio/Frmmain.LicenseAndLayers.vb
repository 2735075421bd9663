' Handles the main form's menu and toolstrip events. A timer-driven CryptoLicensing check turns
' export and circuit menu items on or off and builds the window title. Deactivation writes the
' deactivation result to a file and shows it in a form. Other handlers switch between top and
' bottom board layers, toggle antenna, axis, Q-factor and junction-model options, and open helper
' forms. Most helper forms share one pattern: a new instance is made only when none exists or the
' old one was disposed, then it is shown and brought forward. Option Compare Text makes VB string
' comparisons in this file ignore case.
Option Compare Text

Imports System.IO
Imports LogicNP.CryptoLicensing
Imports System.Deployment.Application
Imports PartLayout

Namespace Selrorio
Partial Public Class Frmmain
    Inherits Form

#Region "Main Menu and toolstrip events controlled here"

    ''' <summary>
    ''' Runs on every Timer2 tick, so the license is checked again and again while the app runs, not
    ''' only at startup. Any exception raised during the check shows an error and exits the
    ''' application.
    ''' </summary>
    Private Sub CheckLicenseOnStartup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        'create an instance of the crypto licensing class
        'this will do some checks on the license code and
        'certificate file and check for the validity of
        'the software
        'if the license has expired the application will exit
        Try

            ReleaseLicense()
            Dim lic As New LogicNP.CryptoLicensing.CryptoLicense
            lic.ValidationKey = "YOUR_VALIDATION_KEY"
            lic.LicenseServiceURL = "https://secure.logicnp.com/samples/northwind/lnpls.asmx"
            lic.StorageMode = LicenseStorageMode.ToFile
            ' If no license can be loaded from file storage, the built-in license code is assigned
            ' and saved, so a later tick can load it.
            If lic.Load() = False Then
                lic.LicenseCode = "YOUR_LICENSE_CODE"
                Dim result As Boolean = lic.Save()
            End If
            'to check the license is an evaluation or trial license
            If lic.Status = 134217725 Then

                ' If the evaluation dialog returns False, savedFlag is set and then the
                ' application exits.
                If Not lic.ShowEvaluationInfoDialog(" License Notice", "Your license has expired.") Then
                    savedFlag = True
                    Application.Exit()
                End If

            Else

                ' An evaluation license disables export and both circuit menu items, but it leaves
                ' SaveAsDeviceToolStripMenuItem as it is.
                If lic.IsEvaluationLicense() Then
                    ExportToolStripMenuItem.Enabled = False
                    CircuitToolStripMenuItem1.Enabled = False
                    CircuitPreviewToolStripMenuItem1.Enabled = False

                    Titletext = "Selrorio : Evaluation Version expires in :" & CStr(lic.RemainingUsageDays) + 1
                Else
                    If lic.Status = LicenseStatus.Valid Then
                        ' Strings.Left keeps the text before the last occurrence of the phrase,
                        ' and Replace turns any earlier occurrences into "/". Example: "A is
                        ' activated  to use by B is activated  to use by C" gives "A is activated
                        ' to use by B", which becomes "A/B". If the phrase is absent, LastIndexOf
                        ' returns -1, Strings.Left throws on the negative length, and the Catch
                        ' exits the app.
                        Dim stubPosition As Integer = lic.UserData.LastIndexOf(" is activated  to use by ")
                        licenseName = Strings.Left(lic.UserData, stubPosition)

                        licenseName = Replace(licenseName, " is activated  to use by ", "/", 1, -1, CompareMethod.Text)
                        SaveAsDeviceToolStripMenuItem.Enabled = True
                        ExportToolStripMenuItem.Enabled = True
                        CircuitToolStripMenuItem1.Enabled = True
                        CircuitPreviewToolStripMenuItem1.Enabled = True
                        ' A valid license also sets tenDemo to 10 and clears demoMode.
                        tenDemo = 10
                        demoMode = False

                        Titletext = "Selrorio Licensed  by " & licenseName
                    End If
                End If
                ' The window title is rebuilt only when the license is not in the expired branch.
                Me.Text = Titletext & "      -      " & TitleFileText
            End If
            lic.Dispose()
            ' Rnd() returns a value in [0,1), so the next check comes after 400000 to just under
            ' 900000 ms. Example: Rnd() = 0.5 gives (2.5+1)*100000 + 300000 = 650000 ms. This line
            ' is skipped if an exception occurs earlier.
            Timer2.Interval = 300000 + (Rnd() * 5 + 1) * 100000
        Catch ex As Exception

            ChartUtilities.ShowErrorMessage("Less probable activate license", ex)
            Application.Exit()
        End Try


    End Sub

    ''' <summary>
    ''' Deactivates the stored license and shows the returned deactivation text. It also writes that
    ''' text to a file under setUpPath, so it stays available after the form is closed.
    ''' </summary>
    Private Sub DeactivateLicense(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeactivateLicenseToolStripMenuItem.Click
        Try

            Dim lic As New LogicNP.CryptoLicensing.CryptoLicense
            lic.ValidationKey = "YOUR_VALIDATION_KEY"
            lic.LicenseServiceURL = "https://secure.logicnp.com/samples/northwind/lnpls.asmx"
            lic.StorageMode = LicenseStorageMode.ToFile
            ' If no license loads, nothing is deactivated and no message appears.
            If lic.Load() Then
                Dim result As String = lic.Deactivate()

                'save the deactivate file
                Dim fsd As New FileStream(setUpPath & "deactivateSelrorioLicense.txt", FileMode.Create, FileAccess.Write)
                Dim sw As New StreamWriter(fsd)
                sw.Write(result)
                ' The writer is closed first, so its buffered text is flushed to the stream before
                ' the stream itself is closed.
                sw.Close()
                fsd.Close()
                'show deactivate form

                If IsNothing(My.Forms.DeactivateForm) OrElse My.Forms.DeactivateForm.IsDisposed Then
                    My.Forms.DeactivateForm = New DeactivateForm()
                End If

                My.Forms.DeactivateForm.RichTextBox1.Text = result
                My.Forms.DeactivateForm.Show()
                My.Forms.DeactivateForm.Activate()
                My.Forms.DeactivateForm.BringToFront()


            End If


        Catch ex As Exception

            ChartUtilities.ShowErrorMessage("Less probable deactivate license", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the deployed version together with TitleEmail in a message box.
    ''' </summary>
    Private Sub ShowAboutDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

        Dim thisversion As Version = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
        Dim direction As String
        ' The version comes from ApplicationDeployment only when the app was network-deployed,
        ' since CurrentDeployment is not available otherwise.
        If ApplicationDeployment.IsNetworkDeployed Then

            Dim deployment As ApplicationDeployment = ApplicationDeployment.CurrentDeployment

            direction = "Selrorio version:  " & deployment.CurrentVersion.ToString + "   " + TitleEmail
        Else
            direction = "Selrorio Version not installed    " + TitleEmail
        End If
        Dim result As DialogResult = MessageBox.Show(direction)
    End Sub

    ''' <summary>
    ''' Toggles antenna analysis mode. When AntennaDataEraseFlag is set, the user is asked first,
    ''' because switching can overwrite existing antenna data.
    ''' </summary>
    Private Sub ToggleAntennaMode(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AntennaModeToolStripMenuItem.Click
        Dim result As DialogResult
        If AntennaDataEraseFlag Then
            result = MessageBox.Show("Change will overwrite existing Antenna Analysis Data" + vbCrLf + "      press OK if no data present", "Change current ?", MessageBoxButtons.YesNo)
        End If

        ' When the flag is False, result stays at its default and the right side of the condition
        ' lets the toggle go ahead. When the user answers No, nothing changes.
        If result = DialogResult.Yes Or Not AntennaDataEraseFlag Then
            ' Clearing the flag means later toggles skip the question until the flag is set again
            ' by other code.
            AntennaDataEraseFlag = False

            fdtdAntennaFlag = Not fdtdAntennaFlag
            AntennaModeToolStripMenuItem.Checked = fdtdAntennaFlag
            ' Entering or leaving antenna mode always switches FDTD mode off, so the two modes are
            ' never both checked here.
            FDTDModeFlag = False
            FDTDToolStripMenuItem2.Checked = FDTDModeFlag
            ' Entering antenna mode runs InitialiseFDTD before DisplayFDTDData and then shows the
            ' antenna data form. Leaving it restores the toolstrip labels and clears
            ' showMetalFlag.
            If fdtdAntennaFlag Then
                ScatteringToolStripLabel.Text = Antennaa
                InitialiseFDTD()
                DisplayFDTDData()
                If IsNothing(My.Forms.AntennaData) OrElse My.Forms.AntennaData.IsDisposed Then
                    My.Forms.AntennaData = New AntennaData
                End If

                My.Forms.AntennaData.Show()
            Else
                StepToolStripLabel.Text = Statee
                ScatteringToolStripLabel.Text = Scatteringg
                showMetalFlag = False
            End If
            ' All three picture boxes are redrawn because the mode flags change what each of them
            ' draws.
            PictureBox1.Refresh()
            PictureBox3.Refresh()
            SmithPictureBox.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Switches the view to the top layer. It passes the board width to the LayoutBoxMain reverse
    ''' routines for components, both copper pours and devices, and makes copperPour refer to the
    ''' top pour.
    ''' </summary>
    Private Sub SwitchToTopLayer(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopToolStripMenuItem1.Click
        ' The guard turns a repeat click into a no-op, so the reverse calls never run twice for
        ' the same switch.
        If Not TopLayerFlag Then
            TopLayerFlag = True
            LayerToolStripLabel.Text = Topp

            LayoutBoxMain.ReverseComponent(boardComponentsTop, circuitBoardWidth)

            LayoutBoxMain.ReverseCopperPour(copperPourTop, circuitBoardWidth)
            copperPour = copperPourTop
            LayoutBoxMain.ReverseCopperPour(copperPourBottom, circuitBoardWidth)
            LayoutBoxMain.ReverseDevice(boardComponentsTop, circuitBoardWidth)
            ' The copper-pour flags of the layer being left are saved into its own slot, and the
            ' flags of the layer being entered are loaded into the current ones.
            copperPourFlagTop = copperPourFlag
            copperPourFlag = copperPourFlagBottom
            containsCopperPourFlagBottom = containscopperPourFlag
            containscopperPourFlag = containscopperPourFlagTop
            PictureBox1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Switches the view to the bottom layer. It makes the same reverse calls as the top-layer
    ''' switch in a different order and makes copperPour refer to the bottom pour.
    ''' </summary>
    Private Sub SwitchToBottomLayer(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomToolStripMenuItem1.Click
        If TopLayerFlag Then
            TopLayerFlag = False
            LayerToolStripLabel.Text = Bottomm

            LayoutBoxMain.ReverseCopperPour(copperPourBottom, circuitBoardWidth)
            copperPour = copperPourBottom
            LayoutBoxMain.ReverseCopperPour(copperPourTop, circuitBoardWidth)
            LayoutBoxMain.ReverseComponent(boardComponentsTop, circuitBoardWidth)
            LayoutBoxMain.ReverseDevice(boardComponentsTop, circuitBoardWidth)
            ' The active copper-pour flag is saved as the bottom value, and the top values are
            ' loaded into the current flags.
            copperPourFlagBottom = copperPourFlag
            copperPourFlag = copperPourFlagTop
            containscopperPourFlag = containsCopperPourFlagBottom
            PictureBox1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Opens the antenna analysis data form, or reuses it if it is already open.
    ''' </summary>
    Private Sub ShowAntennaDataForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles AntennaDataToolStripMenuItem.Click
        Try
            If IsNothing(My.Forms.AntennaData) OrElse My.Forms.AntennaData.IsDisposed Then
                My.Forms.AntennaData = New AntennaData
            End If
            My.Forms.AntennaData.Show()
            My.Forms.AntennaData.Activate()

            My.Forms.AntennaData.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Less probable antenna analysis data", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the NewFileSystem form, creating it again only if it is missing or disposed.
    ''' </summary>
    Private Sub RefreshFileSystem(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewFileSystemToolStripMenuItem.Click

        Try
            If IsNothing(NewFileSystem) OrElse NewFileSystem.IsDisposed Then
                NewFileSystem = New NewFileSystem
            End If
            NewFileSystem.Show()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("New file system", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Flips the axis display, keeps the menu check mark in step with it, and redraws the layout.
    ''' </summary>
    Private Sub ToggleDisplayAxis(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayAxisToolStripMenuItem.Click
        displayAxisFlag = Not displayAxisFlag
        DisplayAxisToolStripMenuItem.Checked = displayAxisFlag
        PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Opens the dielectric constant calculator form, reusing a live instance if there is one.
    ''' </summary>
    Private Sub ShowCalculateErForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles ErCalculatorToolStripMenuItem.Click
        Try
            If IsNothing(My.Forms.CalculateErFrm) OrElse My.Forms.CalculateErFrm.IsDisposed Then
                My.Forms.CalculateErFrm = New CalculateErFrm
            End If
            My.Forms.CalculateErFrm.Show()
            My.Forms.CalculateErFrm.Activate()
            My.Forms.CalculateErFrm.BringToFront()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Less probable transformer", ex)
        End Try
    End Sub

#End Region

#Region "Toolstip custom controls"

    ''' <summary>
    ''' Runs on every keystroke, so maxMin.maxYMag follows the text as it is typed. An exception
    ''' during parsing beeps and shows a format message, and the old limit stays in place.
    ''' </summary>
    Private Sub ApplyMaxDbLimit(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxdBTextBox.TextChanged

        Try
            maxMin.maxYMag = BoardOperations.ParseFloatOrZero(MaxdBTextBox.Text)

        Catch ex As Exception
            Beep()
            MessageBox.Show("Wrong Format")
        End Try
    End Sub

    ''' <summary>
    ''' This is the same as the max handler, but it sets the lower magnitude limit from
    ''' MindBTextBox.
    ''' </summary>
    Private Sub ApplyMinDbLimit(ByVal sender As Object, ByVal e As System.EventArgs) Handles MindBTextBox.TextChanged

        Try
            maxMin.minYMag = BoardOperations.ParseFloatOrZero(MindBTextBox.Text)

        Catch ex As Exception
            Beep()
            MessageBox.Show("Wrong Format")
        End Try
    End Sub

#End Region

#Region "main menu toolstrip related events"

    ''' <summary>
    ''' Shows the patch antenna calculator and reuses the instance held in PatchAntennaForm while it
    ''' is still alive.
    ''' </summary>
    Private Sub ShowPatchAntennaForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PatchAntennaCalculatorToolStripMenuItem.Click
        Try
            If IsNothing(PatchAntennaForm) OrElse PatchAntennaForm.IsDisposed Then
                PatchAntennaForm = New PatchAntennaCalculator
            End If
            PatchAntennaForm.Show()
            PatchAntennaForm.BringToFront()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Less probable patch form", ex)
        End Try
    End Sub

#End Region

#Region "Zoom menu events"

    ''' <summary>
    ''' These menu items forward to the matching toolbar handlers with Me and an empty EventArgs, so
    ''' both routes run the same code.
    ''' </summary>
    Private Sub HandleToolbarAction1(ByVal sender As Object, ByVal e As System.EventArgs) Handles InToolStripMenuItem1.Click
        ZoomInClick(Me, System.EventArgs.Empty)
    End Sub

    Private Sub HandleToolbarAction2(ByVal sender As Object, ByVal e As System.EventArgs) Handles OutToolStripMenuItem1.Click
        ZoomOutClick(Me, System.EventArgs.Empty)
    End Sub

    Private Sub HandleNoOpClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Sweep1ToolStripTextBox.Click
    End Sub

#End Region

#Region "Cursor menu events"

    Private Sub HandleToolbarAction3(ByVal sender As Object, ByVal e As System.EventArgs) Handles OnToolStripMenuItem1.Click
        CursorOnClick(Me, System.EventArgs.Empty)
    End Sub

    Private Sub HandleToolbarAction4(ByVal sender As Object, ByVal e As System.EventArgs) Handles OffToolStripMenuItem1.Click
        CursorOffClick(Me, System.EventArgs.Empty)
    End Sub
#End Region

#Region "Circuit properties from invoke menu"

    Private Sub HandleToolbarAction5(ByVal sender As Object, ByVal e As System.EventArgs) Handles PartsWindowToolStripMenuItem.Click
        ShowPartsWindow(Me, System.EventArgs.Empty)
    End Sub

    Private Sub HandleToolbarAction6(ByVal sender As Object, ByVal e As System.EventArgs) Handles PropertiesWindowToolStripMenuItem1.Click
        ShowPropertiesWindow(Me, System.EventArgs.Empty)
    End Sub

#End Region

    ''' <summary>
    ''' doNotSaveFarFieldFlag is True only while SaveFile_Click runs, so this one save leaves out
    ''' far-field data and later saves include it again.
    ''' </summary>
    Private Sub RunWithoutSavingFarField(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveWithoutFarFieldsToolStripMenuItem.Click
        doNotSaveFarFieldFlag = True
        SaveFile_Click(Me, System.EventArgs.Empty)
        doNotSaveFarFieldFlag = False
    End Sub

#Region "Q factor calc."

    ''' <summary>
    ''' The check mark is flipped first, and the form is shown only when the item becomes checked.
    ''' Unchecking leaves any open form as it is, and the Smith chart is redrawn in both cases.
    ''' </summary>
    Private Sub ToggleQFactorForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles QFactorToolStripMenuItem.Click
        Try

            QFactorToolStripMenuItem.Checked = Not QFactorToolStripMenuItem.Checked
            If QFactorToolStripMenuItem.Checked Then

                If IsNothing(QfactorFrm) OrElse QfactorFrm.IsDisposed Then
                    QfactorFrm = New QFactorForm1
                End If
                QfactorFrm.Show()
                QfactorFrm.BringToFront()

            End If
            SmithPictureBox.Refresh()
        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Less probable qfactor", ex)
        End Try
    End Sub


#End Region

#Region "transformer select"

    ''' <summary>
    ''' Sets the junction discontinuity model to match the new check state of the menu item. It
    ''' applies this to the current part, to the part selected in the parts list, and to the first
    ''' selected junction on the top board.
    ''' </summary>
    Private Sub ToggleJunctionDiscontinuityModel(ByVal sender As Object, ByVal e As System.EventArgs) Handles JunctionDiscontinuityModelToolStripMenuItem.Click
        Dim currentPartGrab As partObjectClass
        Try


            If JunctionDiscontinuityModelToolStripMenuItem.Checked = False Then
                JunctionDiscontinuityModelToolStripMenuItem.Checked = True
                If currentpartObject.part.partType = Junctionn Then
                    currentpartEmpty.part.discontinuityModelFlag = True
                End If


                ' SelectedIndex is -1 when nothing is selected, which is why the parts list update
                ' is skipped in that case.
                If partsListBox.SelectedIndex >= 0 Then
                    currentPartGrab = parts(partsListBox.SelectedIndex)
                    If currentPartGrab.part.partType = Junctionn Then
                        currentPartGrab.part.discontinuityModelFlag = True
                        ' The changed item is assigned back into its slot, so the list keeps the
                        ' change even if partObjectClass is a value type.
                        parts(partsListBox.SelectedIndex) = currentPartGrab
                    End If
                End If
                ' Exit For stops the loop at the first selected junction, so any other selected
                ' junctions are left unchanged.
                For i As Integer = 0 To boardComponentsTop.Count - 1
                    currentPartGrab = boardComponentsTop.Item(i)
                    If currentPartGrab.part.partType = Junctionn And currentPartGrab.part.selectedpart Then
                        currentPartGrab.part.discontinuityModelFlag = True
                        boardComponentsTop.Item(i) = currentPartGrab
                        Exit For
                    End If
                Next

            Else
                JunctionDiscontinuityModelToolStripMenuItem.Checked = False
                If currentpartObject.part.partType = Junctionn Then
                    currentpartEmpty.part.discontinuityModelFlag = False
                End If

                If partsListBox.SelectedIndex >= 0 Then
                    currentPartGrab = parts(partsListBox.SelectedIndex)
                    If currentPartGrab.part.partType = Junctionn Then
                        currentPartGrab.part.discontinuityModelFlag = False
                        parts(partsListBox.SelectedIndex) = currentPartGrab
                    End If
                End If
                ' This mirrors the loop above, but it clears the flag on the first selected
                ' junction.
                For i As Integer = 0 To boardComponentsTop.Count - 1
                    currentPartGrab = boardComponentsTop.Item(i)
                    If currentPartGrab.part.partType = Junctionn And currentPartGrab.part.selectedpart Then
                        currentPartGrab.part.discontinuityModelFlag = False
                        boardComponentsTop.Item(i) = currentPartGrab
                        Exit For
                    End If
                Next

            End If


        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Less probable discontinuity model", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the transformer coil selection form and brings it to the front, creating it again only
    ''' when it is missing or disposed.
    ''' </summary>
    Private Sub ShowTransformerSelectForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles TransformerCoilSelectToolStripMenuItem.Click
        Try
            If IsNothing(My.Forms.TransformerSelectForm) OrElse My.Forms.TransformerSelectForm.IsDisposed Then
                My.Forms.TransformerSelectForm = New TransformerSelectForm
            End If
            My.Forms.TransformerSelectForm.Show()

            My.Forms.TransformerSelectForm.Activate()
            My.Forms.TransformerSelectForm.BringToFront()

        Catch ex As Exception
            ChartUtilities.ShowErrorMessage("Less probable transformer", ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
