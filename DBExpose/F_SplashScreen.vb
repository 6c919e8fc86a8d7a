Public Class F_SplashScreen

    Public Sub New()

        InitializeComponent()

    End Sub

#Region "form event procedures"

    Private Sub F_SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With My.Application.Info
            lblCopyright.Text = .Copyright & " All rights reserved."
        End With

        'turn the timer on
        tmrClock.Enabled = True

    End Sub

    Private Sub tmrClock_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrClock.Tick

        CloseForm()

    End Sub

    Private Sub F_SplashScreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click

        CloseForm()

    End Sub

    Private Sub lblCopyright_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCopyright.Click

        CloseForm()

    End Sub

    Private Sub picIcon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picIcon.Click

        CloseForm()

    End Sub

    Private Sub picLogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLogo.Click

        CloseForm()

    End Sub

#End Region

#Region "procedures"

    ''' <summary>
    ''' The timer tick and every click handler call this.
    ''' </summary>
    Private Sub CloseForm()

        'close this form
        Me.Close()

    End Sub

#End Region

End Class
