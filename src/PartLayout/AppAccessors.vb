Namespace PartLayout
    ''' <summary>
    ''' The application's windows under the names other classes reach them by. Each hands on to the
    ''' running main window (Frmmain's default instance) or to the form it owns.
    ''' </summary>
    Friend NotInheritable Class AppAccessors
        Friend Class Forms2
            Friend Shared ReadOnly Property MainForm As Selrorio.Frmmain
                Get
                    Return My.Forms.Frmmain
                End Get
            End Property
            Friend Shared ReadOnly Property DisplayMenu As Selrorio.AntennaData
                Get
                    Return My.Forms.AntennaData
                End Get
            End Property
        End Class

        Friend NotInheritable Class Forms
            Inherits Forms2
            ''' <summary>Set by BoardOperations.ShowNetList when it opens a new net list window.</summary>
            Friend Shared NetListForm As Selrorio.NetListForm
            Friend Shared ReadOnly Property ConversionForm As Selrorio.NewFileSystem
                Get
                    Return MainForm.NewFileSystem
                End Get
            End Property
            Friend Shared ReadOnly Property Amplifier As Selrorio.AmplifierForm
                Get
                    Return MainForm.AmpFrm
                End Get
            End Property
        End Class
    End Class
End Namespace
