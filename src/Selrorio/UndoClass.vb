' Takes a snapshot of the main form's layout state and can later push it back. FillUndoClass
' copies every collection's items and several counters from the form into this object's fields,
' and UnFillUndoClass writes them back in the same grouping. Each instance holds one snapshot.
' Fill must run before UnFill, and Fill should run only once per instance, because the fields are
' never cleared and a second call would append a second copy of every item. State is read from and
' written to both Frmmain and PartLayout.AppAccessors.Forms.MainForm, each collection always
' through the same one of the two.
Option Strict Off
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Namespace Selrorio
Public Class UndoClass

    ''' <summary>
    ''' Each ArrayList below mirrors one form collection. Only list membership is copied, so the
    ''' element objects themselves are shared with the form and are not cloned here.
    ''' </summary>
    Public portNumbersArraylist As New ArrayList
    Public portArrayList As New ArrayList
    Public collisionList As New ArrayList
    Public lumpedResistorArray As New ArrayList
    Public lumpedCapacitorArray As New ArrayList
    Public lumpedInductorArray As New ArrayList
    Public microStripLArray As New ArrayList
    Public microCoupArray As New ArrayList
    Public boardComponents As New ArrayList
    Public newComponents As New ArrayList
    Public nodeAnalysisComponents As New ArrayList
    Public partsArray As New ArrayList
    Public plotBrush As New ArrayList
    Public textArray As New ArrayList
    Public deviceList As New ArrayList
    Public parts As New ArrayList
    Public portNodeData As New ArrayList
    Public unUsedNodeNo As New ArrayList
    Public unusedNumber As New ArrayList
    Public partsListBox As New ArrayList
    ''' <summary>
    ''' The instance created here is replaced by a reference to the form's current part object as
    ''' soon as FillUndoClass runs.
    ''' </summary>
    Public currentpart As New partObjectClass

    ''' <summary>
    ''' These counters are plain Integer copies, so later changes on the form do not alter the
    ''' snapshot.
    ''' </summary>
    Public partNumber As Integer
    Public nodeNumber As Integer
    Public pNumber As Integer
    Public pNumberOld As Integer
    Public deviceNumber As Integer

    ''' <summary>
    ''' PointF is a structure, so assignment stores an independent copy of the offset.
    ''' </summary>
    Public cursorOffset As New PointF

    ''' <summary>
    ''' Each loop iterates the form's collection and adds every item to the matching field. The
    ''' relative order of items inside each list is preserved, so a list of three resistors is
    ''' restored in the same three positions.
    ''' </summary>
    Sub FillUndoClass()
        ' The list box's Items collection is copied too, so the displayed parts list can be
        ' rebuilt on restore.
        For Each item In PartLayout.AppAccessors.Forms.MainForm.partsListBox.Items
            partsListBox.Add(item)

        Next

        For Each item In Frmmain.portNumbersArrayList
            portNumbersArraylist.Add(item)
        Next

        For Each item In Frmmain.portArrayList
            portArrayList.Add(item)
        Next
        For Each item In PartLayout.AppAccessors.Forms.MainForm.collisionList
            collisionList.Add(item)
        Next
        For Each item In PartLayout.AppAccessors.Forms.MainForm.lumpedResistorArray
            lumpedResistorArray.Add(item)
        Next
        For Each item In PartLayout.AppAccessors.Forms.MainForm.lumpedCapacitorArray
            lumpedCapacitorArray.Add(item)
        Next
        For Each item In PartLayout.AppAccessors.Forms.MainForm.lumpedInductorArray
            lumpedInductorArray.Add(item)
        Next
        For Each item In PartLayout.AppAccessors.Forms.MainForm.microStripLArray
            microStripLArray.Add(item)
        Next
        For Each item In PartLayout.AppAccessors.Forms.MainForm.microCoupArray
            microCoupArray.Add(item)
        Next
        For Each item In Frmmain.boardComponentsTop
            boardComponents.Add(item)
        Next
        For Each item In PartLayout.AppAccessors.Forms.MainForm.newComponents
            newComponents.Add(item)
        Next
        For Each item In PartLayout.AppAccessors.Forms.MainForm.nodeAnalysisComponents
            nodeAnalysisComponents.Add(item)
        Next
        For Each item In PartLayout.AppAccessors.Forms.MainForm.partsArray
            partsArray.Add(item)
        Next
        For Each item In PartLayout.AppAccessors.Forms.MainForm.plotBrush
            plotBrush.Add(item)
        Next
        For Each item In Frmmain.textArray
            textArray.Add(item)
        Next
        For Each item In Frmmain.deviceList
            deviceList.Add(item)
        Next
        For Each item In Frmmain.parts
            parts.Add(item)
        Next
        For Each item In Frmmain.portNodeData
            portNodeData.Add(item)
        Next
        For Each item In Frmmain.unUsedNodeNo
            unUsedNodeNo.Add(item)
        Next
        For Each item In Frmmain.unusedNumber
            unusedNumber.Add(item)
        Next

        ' This assigns a reference, not a copy. Any later edit to the form's current part object
        ' is therefore also visible through currentpart.
        currentpart = Frmmain.currentpartObject
        currentpart.part.drawImage = Frmmain.currentpartObject.part.drawImage
        ' The numbering counters are captured together with the lists, so restored lists and the
        ' next numbers handed out stay consistent.
        partNumber = Frmmain.partNumber

        nodeNumber = Frmmain.nodeNumber
        pNumber = Frmmain.pNumber
        pNumberOld = Frmmain.pNumberOld
        deviceNumber = PartLayout.AppAccessors.Forms.MainForm.deviceNumber

        cursorOffset = Frmmain.cursorOffset

    End Sub

    ''' <summary>
    ''' Items are appended to whatever the form's collections already hold. If a collection has two
    ''' entries and the snapshot has three, the result has five.
    ''' </summary>
    Sub UnFillUndoClass()
        For Each item In partsListBox
            ' Adding to the list box's Items updates the visible parts list as each entry is
            ' added.
            PartLayout.AppAccessors.Forms.MainForm.partsListBox.Items.Add(item)
        Next

        For Each item In Me.portNumbersArraylist
            Frmmain.portNumbersArrayList.Add(item)
        Next
        For Each item In Me.portArrayList
            Frmmain.portArrayList.Add(item)
        Next
        For Each item In Me.collisionList
            PartLayout.AppAccessors.Forms.MainForm.collisionList.Add(item)
        Next
        For Each item In Me.lumpedResistorArray
            PartLayout.AppAccessors.Forms.MainForm.lumpedResistorArray.Add(item)
        Next
        For Each item In Me.lumpedCapacitorArray
            PartLayout.AppAccessors.Forms.MainForm.lumpedCapacitorArray.Add(item)
        Next
        For Each item In Me.lumpedInductorArray
            PartLayout.AppAccessors.Forms.MainForm.lumpedInductorArray.Add(item)
        Next
        For Each item In Me.microStripLArray
            PartLayout.AppAccessors.Forms.MainForm.microStripLArray.Add(item)
        Next
        For Each item In Me.microCoupArray
            PartLayout.AppAccessors.Forms.MainForm.microCoupArray.Add(item)
        Next
        For Each item In boardComponents
            Frmmain.boardComponentsTop.Add(item)
        Next
        For Each item In Me.newComponents
            PartLayout.AppAccessors.Forms.MainForm.newComponents.Add(item)
        Next
        For Each item In Me.nodeAnalysisComponents
            PartLayout.AppAccessors.Forms.MainForm.nodeAnalysisComponents.Add(item)
        Next
        For Each item In Me.partsArray
            PartLayout.AppAccessors.Forms.MainForm.partsArray.Add(item)
        Next
        For Each item In Me.plotBrush
            PartLayout.AppAccessors.Forms.MainForm.plotBrush.Add(item)
        Next
        For Each item In Me.textArray
            Frmmain.textArray.Add(item)
        Next
        For Each item In Me.deviceList
            Frmmain.deviceList.Add(item)
        Next
        For Each item In Me.parts
            Frmmain.parts.Add(item)
        Next
        For Each item In Me.portNodeData
            Frmmain.portNodeData.Add(item)
        Next
        For Each item In Me.unUsedNodeNo
            Frmmain.unUsedNodeNo.Add(item)
        Next
        For Each item In unusedNumber
            Frmmain.unusedNumber.Add(item)
        Next

        ' The counters are written back last, after the lists, and they overwrite the form's
        ' current values outright rather than being merged.
        Frmmain.partNumber = partNumber
        Frmmain.nodeNumber = nodeNumber
        Frmmain.pNumber = pNumber
        Frmmain.pNumberOld = pNumberOld
        PartLayout.AppAccessors.Forms.MainForm.deviceNumber = deviceNumber

        ' Restores the saved PointF value. The form receives a copy, so the snapshot stays
        ' unchanged if the form later moves its offset.
        Frmmain.cursorOffset = cursorOffset
    End Sub
End Class
End Namespace
