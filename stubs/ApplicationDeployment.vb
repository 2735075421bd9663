' Stand-in for ClickOnce's System.Deployment.Application.ApplicationDeployment, which Mono does
' not have. A program started here is never network deployed, so, as ClickOnce does for such a
' program, CurrentDeployment throws.
Namespace System.Deployment.Application
    Public NotInheritable Class ApplicationDeployment
        Public Shared ReadOnly Property IsNetworkDeployed As Boolean
            Get
                Return False
            End Get
        End Property

        Public Shared ReadOnly Property CurrentDeployment As ApplicationDeployment
            Get
                Throw New InvalidOperationException("The application was not network deployed.")
            End Get
        End Property

        Public ReadOnly Property CurrentVersion As Version
    End Class
End Namespace
