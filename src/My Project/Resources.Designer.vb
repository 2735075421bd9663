Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Amplifier_Form_Cls() As String
            Get
                Return ResourceManager.GetString("Amplifier_Form_Cls")
            End Get
        End Property

        Friend ReadOnly Property Amplifier_Form_Cls_2() As String
            Get
                Return ResourceManager.GetString("Amplifier_Form_Cls_2")
            End Get
        End Property

        Friend ReadOnly Property Amplifier_Form_Cls_3() As String
            Get
                Return ResourceManager.GetString("Amplifier_Form_Cls_3")
            End Get
        End Property

        Friend ReadOnly Property Amplifier_Form_Cls_4() As String
            Get
                Return ResourceManager.GetString("Amplifier_Form_Cls_4")
            End Get
        End Property

        Friend ReadOnly Property Amplifier_Form_Cls_5() As String
            Get
                Return ResourceManager.GetString("Amplifier_Form_Cls_5")
            End Get
        End Property

        Friend ReadOnly Property B1() As String
            Get
                Return ResourceManager.GetString("B1")
            End Get
        End Property

        Friend ReadOnly Property B2() As String
            Get
                Return ResourceManager.GetString("B2")
            End Get
        End Property

        Friend ReadOnly Property C1() As String
            Get
                Return ResourceManager.GetString("C1")
            End Get
        End Property

        Friend ReadOnly Property C2() As String
            Get
                Return ResourceManager.GetString("C2")
            End Get
        End Property

        Friend ReadOnly Property Ds() As String
            Get
                Return ResourceManager.GetString("Ds")
            End Get
        End Property

        Friend ReadOnly Property Frequency_2() As String
            Get
                Return ResourceManager.GetString("Frequency_2")
            End Get
        End Property

        Friend ReadOnly Property Gamma_L() As String
            Get
                Return ResourceManager.GetString("Gamma_L")
            End Get
        End Property

        Friend ReadOnly Property Gamma_S() As String
            Get
                Return ResourceManager.GetString("Gamma_S")
            End Get
        End Property

        Friend ReadOnly Property K_Rollet_Stability() As String
            Get
                Return ResourceManager.GetString("K_Rollet_Stability")
            End Get
        End Property

        Friend ReadOnly Property MAG() As String
            Get
                Return ResourceManager.GetString("MAG")
            End Get
        End Property

        Friend ReadOnly Property Microstrip() As String
            Get
                Return ResourceManager.GetString("Microstrip")
            End Get
        End Property

        Friend ReadOnly Property S() As String
            Get
                Return ResourceManager.GetString("S")
            End Get
        End Property

        Friend ReadOnly Property S_12() As String
            Get
                Return ResourceManager.GetString("S_12")
            End Get
        End Property

        Friend ReadOnly Property S_21() As String
            Get
                Return ResourceManager.GetString("S_21")
            End Get
        End Property

        Friend ReadOnly Property S_22() As String
            Get
                Return ResourceManager.GetString("S_22")
            End Get
        End Property

        Friend ReadOnly Property Stability_Gain_and_the_Smith_Chart() As String
            Get
                Return ResourceManager.GetString("Stability_Gain_and_the_Smith_Chart")
            End Get
        End Property

        Friend ReadOnly Property Zin() As String
            Get
                Return ResourceManager.GetString("Zin")
            End Get
        End Property

        Friend ReadOnly Property Zout() As String
            Get
                Return ResourceManager.GetString("Zout")
            End Get
        End Property

        Friend ReadOnly Property st_206() As String
            Get
                Return ResourceManager.GetString("st_206")
            End Get
        End Property

        Friend ReadOnly Property st_207() As String
            Get
                Return ResourceManager.GetString("st_207")
            End Get
        End Property

        Friend ReadOnly Property st_208() As String
            Get
                Return ResourceManager.GetString("st_208")
            End Get
        End Property

        Friend ReadOnly Property st_209() As String
            Get
                Return ResourceManager.GetString("st_209")
            End Get
        End Property

        Friend ReadOnly Property strLowNoiseFigure() As String
            Get
                Return ResourceManager.GetString("strLowNoiseFigure")
            End Get
        End Property

        Friend ReadOnly Property strNoiseCircle() As String
            Get
                Return ResourceManager.GetString("strNoiseCircle")
            End Get
        End Property

        Friend ReadOnly Property strRCLComponent() As String
            Get
                Return ResourceManager.GetString("strRCLComponent")
            End Get
        End Property
    End Module
End Namespace
