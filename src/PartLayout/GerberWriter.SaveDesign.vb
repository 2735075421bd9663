' Writes a complete layout job to a binary stream as one long, fixed sequence of values. Almost
' all of the data comes from the shared members and controls of Selrorio.Frmmain. Nested objects
' are handed to the helper writers: WriteSolidBrush, WritePen, WritePart, WriteSParameterData and
' WriteCopperPourState. Resource strings are written as section markers, and every variable-length
' list is preceded by its count. Nothing in the stream is tagged by name, so any reader has to
' consume the values in exactly this order and with the same types. Any exception is reported to
' the user and then rethrown.
Option Explicit On
Imports System
Imports System.Windows.Forms
Imports System.IO

Namespace PartLayout
Partial Module GerberWriter

    ''' <summary>
    ''' topComponents is not read here. The top-side parts are taken from Frmmain.boardComponentsTop
    ''' instead, while the bottom side comes from bottomComponents. sParameterData supplies the
    ''' first of the two S-parameter blocks.
    ''' </summary>
    Public Sub SaveDesign (ByRef writer As System.IO.BinaryWriter,ByRef topComponents As ArrayList ,ByRef bottomComponents As ArrayList ,ByRef sParameterData As Selrorio.SParameterDataClass )
        Try

            Dim partClass As Selrorio.partObjectClass
       Dim j, i, k As Integer
       Dim string1 As String
       Dim textDetails As Selrorio.Frmmain.ListItemData
      Dim number As Single
         ' The pen is built from the board brush's colour only so that a pen entry can be written
         ' in its slot. It is disposed right after WritePen has used it.
         Dim pen1 As New Pen(Selrorio.Frmmain.boardBrush.Color)
      Dim aa(7) As PointF

         
          ' The header is a resource marker string followed by two Integers, 1 and then 0. These
          ' values are constants in this code, so every saved file begins with the same header
          ' bytes.
          writer.Write(ResourceStrings.GetString(58197)) 'job version description
    i = 1
    writer.Write(i)
   
          'allines to store file version of job 
    i = 0
    writer.Write(i)
   
      ' These four locals supply a fixed block of ten zero Singles, ten False Booleans, ten zero
      ' Integers and ten empty strings. Together they take the same number of bytes in every file,
      ' and a reader has to skip exactly this many values of each type.
      Dim number1 As Single = 0.0
       Dim bool1 As Boolean = False
       Dim int1 As Integer = 0
       Dim string2 As String = ""
   
          writer.Write(number1) 'variable
   
          writer.Write(number1)
   
          writer.Write(number1)
   
          writer.Write(number1)
   
          writer.Write(number1)
   
          writer.Write(number1)
   
          writer.Write(number1)
   
          writer.Write(number1)
   
          writer.Write(number1)
   
          writer.Write(number1)
   
          writer.Write(bool1) 'flags
   
          writer.Write(bool1)
   
          writer.Write(bool1)
   
          writer.Write(bool1)
   
          writer.Write(bool1)
   
          writer.Write(bool1)
   
          writer.Write(bool1)
   
          writer.Write(bool1)
   
          writer.Write(bool1)
   
          writer.Write(bool1)
   
          writer.Write(int1) 'integers
         
          writer.Write(int1)
       writer.Write(int1)
       writer.Write(int1)
       writer.Write(int1)
       writer.Write(int1)
       writer.Write(int1)
       writer.Write(int1)
       writer.Write(int1)
    writer.Write(int1)
   
          writer.Write(string2) 'strings
    writer.Write(string2)
   
          writer.Write(string2)
   
          writer.Write(string2)
   
          writer.Write(string2)
       writer.Write(string2)
      writer.Write(string2)
       writer.Write(string2)
       writer.Write(string2)
            writer.Write(string2)
       ' From this marker on, the values are real job settings, starting with the level and the
       ' antenna simulation options. Each is written with the BinaryWriter overload that matches
       ' its declared type.
       writer.Write(ResourceStrings.GetString(58220))
       writer.Write(Selrorio.Frmmain.zLevel) ' zLevel
         writer.Write(Selrorio.Frmmain.AntennaLogFlag) 'FDTD_Antenna_Flag
         writer.Write(Selrorio.Frmmain.FDTDAntennaCenter.x)
            writer.Write(Selrorio.Frmmain.FDTDAntennaCenter.y)
            writer.Write(Selrorio.Frmmain.FDTDAntennaCenter.z)
         writer.Write(Selrorio.Frmmain.antennaFrequencyNumber)
            writer.Write(Selrorio.Frmmain.courantFactor)
            ' The sweep text boxes are stored as raw text, so the reader gets back whatever the
            ' user typed. The frequency and dB boxes below are handled differently.
            writer.Write(Selrorio.Frmmain.Sweep1ToolStripTextBox.Text)
            writer.Write(Selrorio.Frmmain.Sweep2ToolStripTextBox.Text)
            writer.Write(Selrorio.Frmmain.noOfAngles)
            writer.Write(Selrorio.Frmmain.displayTimeSteps)
            writer.Write(Selrorio.Frmmain.FDTDPMLFlag)
            writer.Write(Selrorio.Frmmain.FDTDPMLNo)

            writer.Write(Selrorio.Frmmain.connectingCrosses)
            
         'allines saved set of brushes and pens
         WriteSolidBrush (writer, Selrorio.Frmmain.boardBrush)
            
            
         WritePen (writer, pen1)
         pen1.Dispose()
            
            
         WritePen (writer, Selrorio.Frmmain.lumpedPen)
            
            
         WritePen (writer, Selrorio.Frmmain.copperPen)
            
            
         WritePen (writer, Selrorio.Frmmain.selectedPen)
            
            
         WritePen (writer, Selrorio.Frmmain.connectingCrossesInactive)
            
            
         WritePen (writer, Selrorio.Frmmain.connectingCrossesActive)
            
         writer.Write(Selrorio.Frmmain.circuitBoardWidth)
         writer.Write(Selrorio.Frmmain.circuitBoardHeight)
         writer.Write(Selrorio.Frmmain.lossyFlag)
   
         ' portNodeCounter is written here and again further down. Each copy has its own slot in
         ' the stream.
         writer.Write(Selrorio.Frmmain.portNodeCounter)
         writer.Write(Selrorio.Frmmain.pointNumber)
       writer.Write(Selrorio.Frmmain.containscopperPourFlagTop)
   
         writer.Write(Selrorio.Frmmain.containsCopperPourFlagBottom)
   
         ' CSng parses the text with the current culture. Empty or non-numeric text throws, which
         ' skips every later write and ends in the Catch block with a partly written stream.
         writer.Write(CSng(Selrorio.Frmmain.StartFrequencyTextBox.Text))
            writer.Write(CSng(Selrorio.Frmmain.StopFrequencyTextBox.Text))
        
            writer.Write(Selrorio.Frmmain.NoOfPoints)
        writer.Write(Selrorio.Frmmain.startComponentSweep)
        writer.Write(Selrorio.Frmmain.stopComponentSweep)
       
         number = CSng(Selrorio.Frmmain.MaxdBTextBox.Text)
       writer.Write(number)
   
         number = CSng(Selrorio.Frmmain.MindBTextBox.Text)
       writer.Write(number)
      
         number = Selrorio.Frmmain.CharacteristicImpedance
            writer.Write(number)
   
         number = Selrorio.Frmmain.Permittivity
       writer.Write(number)
         number = Selrorio.Frmmain.boardThickness
       writer.Write(number)
         ' VB's / operator always divides in floating point. For example, with componentSweepfreq
         ' = 2 and frequencyRange = 10, the value stored is 0.2. If frequencyRange is zero, the
         ' result is Infinity or NaN rather than an exception.
         number = Selrorio.Frmmain.componentSweepfreq / Selrorio.Frmmain.frequencyRange ' saves fraction of total frequency in component sweep for 'SaveSParameters to storeS 'parameters correctly 
         writer.Write(number)
       'we store loss tangent parameters
         writer.Write(Selrorio.Frmmain.lossTangent)
         writer.Write(Selrorio.Frmmain.lossTangentFrequency)
         writer.Write(Selrorio.Frmmain.lossTangentMultiplier)
         writer.Write(Selrorio.Frmmain.lossTangentMultiplierString)
   
         'we store copper parameters
         writer.Write(Selrorio.Frmmain.copperThickness)
         writer.Write(Selrorio.Frmmain.copperResistance)
   
         writer.Write(Selrorio.Frmmain.fdtdXpoints)
         writer.Write(Selrorio.Frmmain.fdtdYpoints)
         writer.Write(Selrorio.Frmmain.fdtdZpoints)
         writer.Write(Selrorio.Frmmain.CellSizeX)
         writer.Write(Selrorio.Frmmain.CellSizeY)
         writer.Write(Selrorio.Frmmain.CellSizeZ)
      'allines to store start and stop frequencies to save
         writer.Write(Selrorio.Frmmain.startComponentSweep)
         writer.Write(Selrorio.Frmmain.stopComponentSweep)
         writer.Write(Selrorio.Frmmain.noOfPointsComponentSweep)
   
           'allines 'if true then min and max of sweep component, otherwise, component is part of dimensioning process
      writer.Write(Selrorio.Frmmain.componentSweepFlag)
   
      writer.Write(Selrorio.Frmmain.frequencyRange)
   
      writer.Write(Selrorio.Frmmain.frequencyRangeString)
   
          writer.Write(ResourceStrings.GetString(58241)) 'available  parts
    ' The count is taken from the same collection that the loop walks, so the number of WritePart
    ' records always matches the count written.
    writer.Write(Selrorio.Frmmain.boardComponentsTop.Count)
            'here we start saving information on top side
            For Each partClass In Selrorio.Frmmain.boardComponentsTop
            WritePart (writer, partClass ,ResourceStrings.GetString(58278))
        Next
            'Top side save completed.
     
            ' available parts bottom
            writer.Write(ResourceStrings.GetString(58287))
    writer.Write(bottomComponents.Count)
            For Each partClass In bottomComponents
            ' The bottom side is passed the same resource string argument as the top side. The two
            ' lists are told apart only by the section markers written before them.
            WritePart (writer, partClass,ResourceStrings.GetString(58278))
        Next
            writer.Write(ResourceStrings.GetString(58298)) ' components LB
       writer.Write(Selrorio.Frmmain.partsListBox.Items.Count)
      
         ' Each list box item is converted with CStr and written as a length-prefixed string. The
         ' count is written first so the list can be rebuilt item by item.
         For j = 0 To Selrorio.Frmmain.partsListBox.Items.Count - 1
            string1 = CStr(Selrorio.Frmmain.partsListBox.Items.Item(j))
              writer.Write(string1)
      
         Next
   
         writer.Write(ResourceStrings.GetString(58323)) 'portNumber
         writer.Write(Selrorio.Frmmain.portNumber)
         ' The panel's scroll offsets are saved, so the view position is part of the job file.
         int1 = (Selrorio.Frmmain.Panel1.HorizontalScroll.Value)
         writer.Write(int1)
         int1 = (Selrorio.Frmmain.Panel1.VerticalScroll.Value)
         writer.Write(int1)
         writer.Write(Selrorio.Frmmain.TRLineFlag) 'variable to check if TRline is in current circuit saved
   
         writer.Write(Selrorio.Frmmain.bodeFlag)
         writer.Write(Selrorio.Frmmain.partNumber)
         writer.Write(Selrorio.Frmmain.nextpartNumber)
         writer.Write(Selrorio.Frmmain.nodeNumber)
         writer.Write(Selrorio.Frmmain.nextNodeNo)
         writer.Write(Selrorio.Frmmain.pNumber)
         writer.Write(Selrorio.Frmmain.pNumberOld)
         writer.Write(Selrorio.Frmmain.portNodeCounter)
   
         writer.Write(Selrorio.Frmmain.oldPortNodeCounter)
   
         writer.Write(Selrorio.Frmmain.borderX)
         writer.Write(Selrorio.Frmmain.borderY)
         writer.Write(Selrorio.Frmmain.borderZ)
         writer.Write(Selrorio.Frmmain.FDTDmarginX)
         writer.Write(Selrorio.Frmmain.FDTDmarginY)
         writer.Write(Selrorio.Frmmain.FDTDmarginZ)
         writer.Write(Selrorio.Frmmain.wireHeight)
         writer.Write(Selrorio.Frmmain.steps)
         writer.Write(Selrorio.Frmmain.portLength)
         writer.Write(ResourceStrings.GetString(58344))
         writer.Write(Selrorio.Frmmain.unusedPortNodeCounterArrayList.Count)
      
         ' Item returns Object, so the Write overload is chosen at run time from the boxed value's
         ' type. The bytes for each entry therefore depend on what was actually stored in the
         ' list.
         For j = 0 To Selrorio.Frmmain.unusedPortNodeCounterArrayList.Count - 1
            writer.Write(Selrorio.Frmmain.unusedPortNodeCounterArrayList.Item(j))
         Next
   
         ' Each of these free-number lists is written as its count followed by its items. An empty
         ' list writes just a zero count.
         writer.Write(Selrorio.Frmmain.unUsedNodeNo.Count)
      
         For j = 0 To Selrorio.Frmmain.unUsedNodeNo.Count - 1
            writer.Write(Selrorio.Frmmain.unUsedNodeNo.Item(j))
         Next
       writer.Write(Selrorio.Frmmain.unusedNumber.Count)
      
         For j = 0 To Selrorio.Frmmain.unusedNumber.Count - 1
            writer.Write(Selrorio.Frmmain.unusedNumber.Item(j))
         Next
       writer.Write(Selrorio.Frmmain.portNodeCounter)
      
         writer.Write(Selrorio.Frmmain.oldPortNodeCounter)
      
         ' The unused port node counter list is written a second time, after the repeated
         ' counters. It produces a second count-and-items run.
         writer.Write(Selrorio.Frmmain.unusedPortNodeCounterArrayList.Count)
      
         For j = 0 To Selrorio.Frmmain.unusedPortNodeCounterArrayList.Count - 1
            writer.Write(Selrorio.Frmmain.unusedPortNodeCounterArrayList.Item(j))
         Next
      writer.Write(ResourceStrings.GetString(58384)) 'connectionList
         writer.Write(Selrorio.Frmmain.portNodeData.Count)
      
         For j = 0 To Selrorio.Frmmain.portNodeData.Count - 1
            ' Every entry must be a Frmmain.PortNode, or CType throws. Its four fields are written
            ' in the order arrayPosition, listPosition, node, portNo.
            Dim connection As Selrorio.Frmmain.PortNode = CType(Selrorio.Frmmain.portNodeData.Item(j), Selrorio.Frmmain.PortNode)
            writer.Write(connection.arrayPosition)
            writer.Write(connection.listPosition)
            writer.Write(connection.node)
            writer.Write(connection.portNo)
         Next
   
         writer.Write(ResourceStrings.GetString(58401))
         writer.Write(Selrorio.Frmmain.portArrayList.Count)
        
        
         For j = 0 To Selrorio.Frmmain.portArrayList.Count - 1
            ' CInt forces each port entry to a four-byte Integer, whatever numeric type it was
            ' stored as.
            int1 = CInt(Selrorio.Frmmain.portArrayList(j))
            writer.Write(int1)
         Next
   
         writer.Write(ResourceStrings.GetString(58420))
         ' For each S-parameter block, the point count and parameter count are written before
         ' WriteSParameterData. The first block comes from the parameter and the second from
         ' Frmmain.FDTDSParameterData.
         writer.Write(sParameterData.noOfPoints)
         writer.Write(sParameterData.noOfSParameters)
         WriteSParameterData (writer, sParameterData)
         writer.Write(ResourceStrings.GetString(58433))
         writer.Write(Selrorio.Frmmain.FDTDSParameterData.noOfPoints)
         writer.Write(Selrorio.Frmmain.FDTDSParameterData.noOfSParameters)
         WriteSParameterData (writer, Selrorio.Frmmain.FDTDSParameterData)
         writer.Write(ResourceStrings.GetString(58452))
         writer.Write(Selrorio.Frmmain.textArray.Count)
      
        
         ' Each text entry is written as nine fields and then its brush. Changing the field order
         ' would misalign every later entry.
         For Each textDetails In Selrorio.Frmmain.textArray
            writer.Write(textDetails.text)
            writer.Write(textDetails.height)
            writer.Write(textDetails.checked)
            writer.Write(textDetails.Port1Number)
            writer.Write(textDetails.Port2Number)
            writer.Write(textDetails.listViewS1)
            writer.Write(textDetails.listViewS2)
            writer.Write(textDetails.listViewPosition)
            writer.Write(textDetails.listViewDisplayedPort)
            WriteSolidBrush (writer, textDetails.brush)
         Next
   
         writer.Write(ResourceStrings.GetString(58493))
         writer.Write(Selrorio.Frmmain.portNumbers.Count)
      
        
         ' Port numbers and FDTD port numbers use the same three-field layout: arrayPosition,
         ' node, portNo. Each list is preceded by its own count.
         For j = 0 To Selrorio.Frmmain.portNumbers.Count - 1
   			
            writer.Write(Selrorio.Frmmain.portNumbers(j).arrayPosition)
            writer.Write(Selrorio.Frmmain.portNumbers(j).node)
            writer.Write(Selrorio.Frmmain.portNumbers(j).portNo)
         Next
   
         writer.Write(Selrorio.Frmmain.FDTDPortnumbers.Count)
       
         For j = 0 To Selrorio.Frmmain.FDTDPortnumbers.Count - 1
   			
            writer.Write(Selrorio.Frmmain.FDTDPortnumbers(j).arrayPosition)
            writer.Write(Selrorio.Frmmain.FDTDPortnumbers(j).node)
            writer.Write(Selrorio.Frmmain.FDTDPortnumbers(j).portNo)
         Next
        
         writer.Write(Selrorio.Frmmain.portNumbersArrayList.Count)
       
        Dim portNumber1 As Selrorio.Frmmain.PortNumbers1
         ' Each pair record holds two values, the first and second port numbers. Every entry must
         ' be a Frmmain.PortNumbers1 or CType throws.
         For j = 0 To Selrorio.Frmmain.portNumbersArrayList.Count - 1
            portNumber1 = CType(Selrorio.Frmmain.portNumbersArrayList.Item(j), Selrorio.Frmmain.PortNumbers1)
            writer.Write(portNumber1.FirstPortNumber)
            writer.Write(portNumber1.SecondPortNumber)
         Next
   
         writer.Write(ResourceStrings.GetString(58516)) 'copperPour
         ' The top copper pour state is always written before the bottom one.
         WriteCopperPourState (writer, Selrorio.Frmmain.copperPourTop)
            WriteCopperPourState (writer, Selrorio.Frmmain.copperPourBottom)
            ' allines The below are data specific to antenna modeling.
   
         writer.Write(Selrorio.Frmmain.noOfAngles) ' the number of angles in the far field pattern
   
         writer.Write(Selrorio.Frmmain.NoOfAntennaFrequencies) ' The nummber of frequencies
       
         ' The loop bound comes from NoOfAntennaFrequencies, not from the list's Count. A shorter
         ' list throws ArgumentOutOfRangeException partway through the save.
         For j = 0 To Selrorio.Frmmain.NoOfAntennaFrequencies - 1
            writer.Write(Selrorio.Frmmain.NoOfAntennaFrequenciesArrayList.Item(j)) 	' The mapping of actual frequency to frequency iteration
         Next
   
         writer.Write(ResourceStrings.GetString(58537))
          
            ' Three nested loops write the far-field values. k runs 0 to 2 on the outside, j runs
            ' 0 to noOfAngles inclusive, and the frequency index i varies fastest. For example,
            ' with noOfAngles = 36 and 4 frequencies, 3 × 37 × 4 = 444 values are written.
            For k = 0 To 2
            For j = 0 To Selrorio.Frmmain.noOfAngles
                  
               For i = 0 To Selrorio.Frmmain.NoOfAntennaFrequencies - 1
                  writer.Write(Selrorio.Frmmain.farfield_D_Theta(i, j, k))
      	 
               Next
            Next
         Next
   
         writer.Write(ResourceStrings.GetString(58570))
        
         For k = 0 To 2
            ' The phi array uses exactly the same loop order and bounds as the theta array above,
            ' so both blocks have the same size.
            For j = 0 To Selrorio.Frmmain.noOfAngles
         	 
               For i = 0 To Selrorio.Frmmain.NoOfAntennaFrequencies - 1
                  writer.Write(Selrorio.Frmmain.farfield_D_Phi(i, j, k))
         	 
               Next
            Next
         Next
   
         writer.Write(ResourceStrings.GetString(58599))
        
         ' These arrays have no frequency index, so each block holds 3 × (noOfAngles + 1) values,
         ' in k-major order.
         For k = 0 To 2
            For j = 0 To Selrorio.Frmmain.noOfAngles
         	 
               writer.Write(Selrorio.Frmmain.farfield_theta(j, k))
            Next
         Next
   
         writer.Write(ResourceStrings.GetString(58628))
        
         For k = 0 To 2
            For j = 0 To Selrorio.Frmmain.noOfAngles
         	 
               writer.Write(Selrorio.Frmmain.farfield_phi(j, k))
            Next
         Next
   
         ' The stream ends with the grid sizes and the antenna's start and end indices on each
         ' axis, followed by its depth. Nothing is written after the depth value.
         writer.Write(ResourceStrings.GetString(58653))
         writer.Write(Selrorio.Frmmain._sizeOfX)
         writer.Write(Selrorio.Frmmain._sizeOfY)
         writer.Write(Selrorio.Frmmain._sizeOfZ)
       writer.Write(Selrorio.Frmmain.antenna.Start_i)
            writer.Write(Selrorio.Frmmain.antenna.End_i) '( = -1  IF NO POINT IS ON  THIS EDGE)
        writer.Write(Selrorio.Frmmain.antenna.Start_j)
            writer.Write(Selrorio.Frmmain.antenna.End_j) '( = -1  IF NO POINT IS ON  THIS EDGE)
        writer.Write(Selrorio.Frmmain.antenna.Start_k)
            writer.Write(Selrorio.Frmmain.antenna.End_k) '( = -1  IF NO POINT IS ON  THIS EDGE)
        writer.Write(Selrorio.Frmmain.antenna.Depth)
            

        Catch ex As Exception
            ' The failure is shown to the user and then rethrown, so the caller knows the save
            ' failed. The writer stays open with whatever was already written.
            ChartUtilities.ShowErrorMessage (ResourceStrings.GetString(58674), ex)
            ' Throw without an argument rethrows the original exception and keeps its stack trace.
            Throw
        End Try


End Sub

End Module
End Namespace
