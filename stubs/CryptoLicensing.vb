' Stand-in for the commercial LogicNP.CryptoLicensing library, which can't be had here.
' It holds only the members the program calls and always refuses: no licence loads or saves,
' Status is never Valid (nor the expired code), it is no evaluation licence, and there is nothing
' to deactivate. No licence service is contacted.
Namespace LogicNP.CryptoLicensing

    Public Enum LicenseStorageMode
        ToFile
        ToRegistry
    End Enum

    Public Enum LicenseStatus
        Valid = 0
        NotValidated = 1
    End Enum

    Public Enum EvaluationDialogPane
        Details
    End Enum

    Public Class CryptoLicense
        Implements IDisposable

        Public Property ValidationKey As String
        Public Property LicenseServiceURL As String
        Public Property LicenseCode As String
        Public Property StorageMode As LicenseStorageMode

        Public ReadOnly Property Status As LicenseStatus
            Get
                Return LicenseStatus.NotValidated
            End Get
        End Property

        Public ReadOnly Property RemainingUsageDays As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property UserData As String
            Get
                Return String.Empty
            End Get
        End Property

        Public Function Load() As Boolean
            Return False
        End Function

        Public Function Save() As Boolean
            Return False
        End Function

        Public Function IsEvaluationLicense() As Boolean
            Return False
        End Function

        Public Function Deactivate() As String
            Return String.Empty
        End Function

        ''' <summary>
        ''' Shows the caption and text given; with no valid licence the answer is always False.
        ''' </summary>
        Public Function ShowEvaluationInfoDialog(ByVal caption As String, ByVal text As String, Optional ByVal pane As EvaluationDialogPane = EvaluationDialogPane.Details) As Boolean
            System.Windows.Forms.MessageBox.Show(text, caption)
            Return False
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
