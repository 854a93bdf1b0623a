' Stands in for ClickOnce's System.Deployment.Application.ApplicationDeployment.
' The program is not deployed by ClickOnce here, so IsNetworkDeployed answers False.
Namespace System.Deployment.Application
    Public Class ApplicationDeployment
        Public Shared ReadOnly Property IsNetworkDeployed As Boolean
            Get
                Return False
            End Get
        End Property

        ' Only reached when IsNetworkDeployed is True, which it never is here.
        Public Shared ReadOnly Property CurrentDeployment As ApplicationDeployment
            Get
                Throw New InvalidOperationException("Application is not network deployed.")
            End Get
        End Property

        Public ReadOnly Property CurrentVersion As Version
            Get
                Return New Version(0, 0)
            End Get
        End Property
    End Class

End Namespace
