Imports System.Deployment.Application

Public NotInheritable Class SplashScreen

#Region "deployment version"

    ''' <summary>
    ''' This only works when the application was started through ClickOnce. Otherwise
    ''' CurrentDeployment throws.
    ''' </summary>
    Public Function AssemblyVersion() As System.Version
        ' This returns the published ClickOnce version, which can differ from the assembly version
        ' that the Load handler shows in the label.
        Return ApplicationDeployment.CurrentDeployment.CurrentVersion()
    End Function

#End Region

    Private Sub SplashScreen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.LabelVesion.Text = "Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only if it is attached to an event elsewhere.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' A click anywhere on the form's own surface closes the splash screen.
    ''' </summary>
    Private Sub SplashScreen_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        Me.Close()
    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        Me.Close()
    End Sub
End Class
