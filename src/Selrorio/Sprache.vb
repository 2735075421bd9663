Namespace Selrorio
    '''<summary>
    '''  The transformer texts, kept with the program's other strings in My.Resources.
    '''</summary>
    Friend Module Sprache
        ''' <summary>
        ''' Each property below looks its text up through this one, so all these strings come from
        ''' the program's shared resource table in My.Resources.
        ''' </summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                Return My.Resources.ResourceManager
            End Get
        End Property

        Friend ReadOnly Property strCoil1RadioButton() As String
            Get
                ' GetString with only a key uses the current UI culture and falls back to the
                ' neutral resources when no localized entry exists. It returns Nothing rather than
                ' throwing when the key is absent.
                Return ResourceManager.GetString("strCoil1RadioButton")
            End Get
        End Property

        Friend ReadOnly Property strCoil2RadioButton() As String
            Get
                Return ResourceManager.GetString("strCoil2RadioButton")
            End Get
        End Property

        Friend ReadOnly Property strCoil3RadioButton() As String
            Get
                Return ResourceManager.GetString("strCoil3RadioButton")
            End Get
        End Property

        Friend ReadOnly Property strLabel1() As String
            Get
                Return ResourceManager.GetString("strLabel1")
            End Get
        End Property

        Friend ReadOnly Property strMicrosoftSansSerif() As String
            Get
                ' The font name is read as resource text like the other entries, so each culture
                ' can supply its own value.
                Return ResourceManager.GetString("strMicrosoftSansSerif")
            End Get
        End Property

        Friend ReadOnly Property strSelectACoil() As String
            Get
                Return ResourceManager.GetString("strSelectACoil")
            End Get
        End Property

        Friend ReadOnly Property strSelectACoilOfWhichImpedanceYouWantKnow() As String
            Get
                ' The key literal repeats the property name. If the resource entry is renamed,
                ' this literal must change too, or the lookup returns Nothing.
                Return ResourceManager.GetString("strSelectACoilOfWhichImpedanceYouWantKnow")
            End Get
        End Property

        Friend ReadOnly Property strTransformerSelectForm() As String
            Get
                Return ResourceManager.GetString("strTransformerSelectForm")
            End Get
        End Property
    End Module
End Namespace
