Namespace My
    Partial Friend Module MyProject
        Partial Friend NotInheritable Class MyForms
            ''' <summary>The application's main window: Frmmain's default instance.</summary>
            Public ReadOnly Property MainForm As Global.Selrorio.Frmmain
                Get
                    ' Returns the same object as My.Forms.Frmmain, which AppAccessors also reads,
                    ' so both names reach one window.
                    Return Frmmain
                End Get
            End Property
        End Class
    End Module
End Namespace
