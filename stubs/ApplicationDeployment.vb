' Stand-in for ClickOnce's System.Deployment.Application.ApplicationDeployment, which Mono
' does not have. The program is never network-deployed here, so Main reads the command line.
Namespace System.Deployment.Application
    Public Class ApplicationDeployment

        Public Shared ReadOnly Property IsNetworkDeployed As Boolean
            Get
                Return False
            End Get
        End Property

        Public Shared ReadOnly Property CurrentDeployment As ApplicationDeployment
            Get
                Throw New InvalidOperationException("The application is not network-deployed.")
            End Get
        End Property

        Public ReadOnly Property ActivationUri As Uri

    End Class
End Namespace
