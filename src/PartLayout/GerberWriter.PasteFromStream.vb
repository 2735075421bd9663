Option Compare Text

Imports System.Math
Imports System
Imports System.ComponentModel
Imports Microsoft.VisualBasic.FileIO
Imports System.IO.Ports 'For support for serial communications
Imports System.Threading 'For support for threading (Timers)
Imports System.AppDomain
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Selrorio

Namespace PartLayout
Partial Module GerberWriter
    ''' <summary>
    ''' Returns True when the paste is rejected or fails, and False when it succeeds or the stream
    ''' holds some other type. Every read below must follow the exact order the block was written
    ''' in, including the values that are thrown away.
    ''' </summary>
    Public Function PasteFromStream(ByRef reader As BinaryReader) As Boolean
        '***************************************************************************************************************
        'Routine used to read data from a single partObject and add it to the parts array and then save and reopen the circuit
        'This is used when the user inserts and existing part - possibly renaming it and changing its value
        '***************************************************************************************************************
        Try
            Dim tempResult As Boolean
            Dim u As Integer, i As Integer, t As Integer
            Dim currentpartObject As New partObjectClass
            Dim dumSingle As Single
            Dim freePen As New Pen(Brushes.Aqua)
            freePen.Dispose()
            Dim SC As SolidBrush
            Dim RC2 As String
            Dim PE As ArrayList
            Dim PE1 As ArrayList
            Dim partObject As partObjectClass
            Dim partNumber As ArrayList

            'Now check to see if the component id and value have been changed if so then regenerate the entire circuit
            partNumber = New ArrayList
            PE1 = New ArrayList
            PE = New ArrayList
            tempResult = False

            Dim partType = reader.ReadString()
            t = reader.ReadInt32()
            Dim t1 = reader.ReadInt32()

            ' For any other type nothing more is read and False is returned.
            If partType = ResourceStrings.GetString(58197) Then 'did the user select a partObject?
                Dim partNamelistLength As Integer
                Dim flag3 As Boolean

                'Since the partObject is dummy there is no Loc, Vmax, Imax, Pmax or Pdis
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()

                Dim tempBool = reader.ReadBoolean()
                Dim flagX = reader.ReadBoolean()
                Dim flagY = reader.ReadBoolean()
                Dim boundaryFlag = reader.ReadBoolean()
                Dim horFlag As Boolean = reader.ReadBoolean()
                Dim vertFlag As Boolean = reader.ReadBoolean()
                Dim copperPourFlagTop As Boolean = reader.ReadBoolean()
                Dim copperPourFlagBottom As Boolean = reader.ReadBoolean()
                Dim noNodesFlag As Boolean = reader.ReadBoolean()
                Dim labelFlag As Boolean = reader.ReadBoolean()

                'points
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()
                ' SaveDesign writes ten strings, a marker and the FDTD settings between the ten integers
                ' and connectingCrosses, in the order LoadProjectFile reads them.
                For i = 1 To 11
                    reader.ReadString()
                Next
                dumSingle = reader.ReadInt32()
                reader.ReadBoolean()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadSingle()
                reader.ReadString()
                reader.ReadString()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()
                reader.ReadBoolean()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()

                'SB
                SC = ReadSolidBrush(reader)

                'Pens
                Dim pen1 As Pen = ReadPen(reader)
                ReadPen(reader)
                Dim pen2 As Pen = ReadPen(reader)
                Dim pen3 As Pen = ReadPen(reader)
                ReadPen(reader)
                ReadPen(reader)
                ' ************************
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                reader.ReadBoolean()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()

                ' These flags are copied into the form before the permittivity and thickness
                ' checks, so they change even when the paste is later rejected.
                Frmmain.containscopperPourFlagTop = reader.ReadBoolean()
                If Frmmain.containscopperPourFlagTop = True Then
                    Frmmain.copperPourFlagTop = True
                Else
                    Frmmain.copperPourFlagTop = False
                End If

                Frmmain.containsCopperPourFlagBottom = reader.ReadBoolean()
                If Frmmain.containsCopperPourFlagBottom = True Then
                    Frmmain.copperPourFlagBottom = True
                Else
                    Frmmain.copperPourFlagBottom = False
                End If

                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()

                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()

                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()

                'Check if you changed the ER or the Substrate thickness
                dumSingle = reader.ReadSingle()
                ' This is an exact Single comparison, so any difference in the stored value
                ' rejects the paste. Both messages can appear if both values differ.
                If Not dumSingle = Frmmain.Permittivity Then 'will need full layout update
                    tempResult = True
                    ChartUtilities.ShowMessage(ResourceStrings.GetString(58822) + CStr(dumSingle) + ResourceStrings.GetString(58829))
                End If

                dumSingle = reader.ReadSingle()
                If Not dumSingle = Frmmain.boardThickness Then 'will need full layout update
                    tempResult = True
                    ChartUtilities.ShowMessage(ResourceStrings.GetString(58902) + CStr(dumSingle) + ResourceStrings.GetString(58829))
                End If
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                Dim coatingDielectric = reader.ReadString()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()
                dumSingle = reader.ReadInt32()

                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                dumSingle = reader.ReadSingle()
                reader.ReadBoolean()
                ' frequencyRange and its unit text
                dumSingle = reader.ReadSingle()
                reader.ReadString()

                'do not load the layout if changes were made - user must close and reopen the design
                If tempResult = False Then
                    reader.ReadString()
                    Dim wireCount = reader.ReadInt32()
                    ' The open design's current object is marked as clipboard-sourced before the
                    ' pasted parts are added to it.
                    Frmmain.currentpartObject.part.clipBoardFlag = True
                    For t = 1 To wireCount
                        currentpartObject = ReadPartObject(reader)
                        ' Port entries are not added as parts. Only their node1 is kept in PE, so
                        ' those nodes can be cleared later.
                        If Not currentpartObject.part.partType = Frmmain.Portt Then
                            u = Frmmain.currentpartObject.multipleDevice.partArray.Add(currentpartObject)
                        Else
                            u = PE.Add(currentpartObject.part.node1)
                        End If
                    Next

                    'reset the indices back to default
                    Frmmain.partsListBoxDontUpdateFlag = True '7/13/23
                    Frmmain.partsListBoxDontUpdateFlag = False '7/13/23

                    'Now I need to load the junctions and change the node numbers
                    Dim junctionCount As Integer
                    Dim dummyString = reader.ReadString() 'Read the TLPart string
                    junctionCount = reader.ReadInt32() 'Read the junction count

                    For t = 1 To junctionCount
                        currentpartObject = ReadPartObject(reader) 'Get the node
                        'add the node to the circuit layout and get the next free node number
                        If Not currentpartObject.part.partType = Frmmain.Portt Then '12-23-2011
                            ' The clones and the junction take Frmmain.pNumber after this call, so
                            ' it must run first for each junction.
                            My.Forms.MainForm.partsFrm.FindNextpartNumber()
                            'for every part which is bound to the junction change its RF1, RF2, RT1. RT2 value to match the servioue part number
                            For o = 0 To Frmmain.currentpartObject.multipleDevice.partArray.Count - 1
                                partObject = CType(Frmmain.currentpartObject.multipleDevice.partArray(o), partObjectClass)
                                ' Each part tied to this junction is cloned under the new number.
                                ' Only the clones in PE1 survive the swap below.
                                If partObject.part.partTypeNumber = currentpartObject.part.partTypeNumber Then
                                    'add a dummywirepart
                                    Dim partobject1 = New partObjectClass
                                    partobject1 = CType(partObject.Clone, partObjectClass)
                                    partobject1.part.partTypeNumber = Frmmain.pNumber '6-12
                                    flag3 = True
                                    BoardOperations.FillPartsRecursive(partobject1, flag3)
                                    PE1.Add(partobject1)
                                End If
                            Next

                            'add the actual partObject
                            currentpartObject.part.partTypeNumber = Frmmain.pNumber
                            Frmmain.parts.Add(currentpartObject)
                            ' partNumber keeps the new numbers in junction order, which the name
                            ' loop below relies on.
                            partNumber.Add(Frmmain.pNumber)
                        End If
                    Next
                    ' This drops the parts read earlier and keeps only the renumbered clones.
                    Frmmain.currentpartObject.multipleDevice.partArray.Clear()
                    Frmmain.currentpartObject.multipleDevice.partArray = PE1
                    reader.ReadString() ' the list box marker
                    Dim l = reader.ReadInt32()
                    partNamelistLength = 0
                    For t = 0 To l - 1
                        'The original partObject may have had jumpers added to it after the original part
                        'was added. The way the busses work answering jumper committing will not force
                        'and update. Therefore, the jumper will be lost when a part is added with the copy/
                        'paste part function. I need to check to see if the value of the jumper has changed.
                        RC2 = reader.ReadString

                        ' Port names are skipped and do not advance partNamelistLength, so each
                        ' other name pairs with the next new junction number.
                        If RC2.Contains(Frmmain.Portt) Then
                            GoTo J1
                        End If

                        'This is not a jumper so check to see if the partObject needs updated
                        u = RC2.IndexOf(ResourceStrings.GetString(7947))
                        ' This keeps the text from the marker onward. For example, a 10-character
                        ' name with the marker at index 3 keeps its last 7 characters. If the
                        ' marker is missing, IndexOf gives -1 and Right returns the whole string.
                        RC2 = Strings.Right(RC2, RC2.Length - u) 'This extracts the name without the index

                        'now you need to update the node values
                        RC2 = CStr(partNumber.Item(partNamelistLength)) + RC2

                        u = My.Forms.MainForm.partsListBox.Items.Add(RC2)
                        partNamelistLength = partNamelistLength + 1
J1:
                    Next

                    'Now I need to actually update the nodes list for each partObject in the box. This need to be done becasue when a junction is
                    'disconnected that part could be concatenated to another junction. I ended up having to add a dummy part.
                    For o = 0 To Frmmain.currentpartObject.multipleDevice.partArray.Count - 1 'update the Nodes of the parts
                        partObject = CType(Frmmain.currentpartObject.multipleDevice.partArray.Item(o), partObjectClass)
                        ' Nodes that matched a port's node1 are set to 0, which detaches the parts
                        ' from ports that were not pasted.
                        For Each element In PE
                            i = CInt(element)
                            If partObject.part.node1 = i Then 'update the partObject node number so that it is correct
                                partObject.part.node1 = 0
                            End If
                            If partObject.part.node2 = i Then 'update the partObject node number so that it is correct
                                partObject.part.node2 = 0
                            End If
                            If partObject.part.node3 = i Then 'update the partObject node number so that it is correct
                                partObject.part.node3 = 0
                            End If
                            If partObject.part.node4 = i Then 'update the partObject node number so that it is correct
                                partObject.part.node4 = 0
                            End If
                        Next

                        ' The entry is written back so the array holds the updated object.
                        Frmmain.currentpartObject.multipleDevice.partArray.Item(o) = partObject
                    Next
                End If
            End If
            Return tempResult
        Catch ex As Exception
            ' This clears the flag so the parts list is not left blocked after a failed read.
            ' Returning True makes the caller treat the failure like a rejection.
            Frmmain.partsListBoxDontUpdateFlag = False
            ChartUtilities.ShowErrorMessage(ResourceStrings.GetString(58935), ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Only a junction is read in full from the stream. Any other type consumes just its type
    ''' string and is rebuilt from defaults.
    ''' </summary>
    Public Function ReadPartObject2(
        ByRef reader As BinaryReader) As partObjectClass
        'This is used to reconstruct the circuit diagram based upon the array from above
        '*******************************************************************************
        Dim currentpartObject As New partObjectClass

        Dim partTypeString = reader.ReadString()
        ' This flag only applies in the non-junction branch, because the junction branch replaces
        ' the object with the one ReadPartObject returns.
        currentpartObject.part.clipBoardFlag = False

        'If a partObject is a junction the just read the junction
        '*************************************************
        If partTypeString = ResourceStrings.GetString(58159) Then 'is it a junction
            currentpartObject = ReadPartObject(reader)
        Else
            'This is a circuit based partObject
            '**************************************
            BoardOperations.InitPartDefaults(currentpartObject.part, ResourceStrings.GetString(21489))
            Dim dummyBool As Boolean = True
            BoardOperations.FillPartsRecursive(currentpartObject, dummyBool)
        End If
        Return currentpartObject
    End Function
End Module
End Namespace
