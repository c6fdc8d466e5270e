' Invisible host form: on load it shows the splash manager's wait form and hides itself, and
' closing it closes the wait form.
Imports DevExpress.XtraSplashScreen
Public Class frmProgresso

    Public Sub New()
        InitializeComponent()
        Me.Refresh()

    End Sub

    Private Sub frmProgresso_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SplashScreenManager1.ShowWaitForm()
        Me.Visible = False
    End Sub

    Private Sub frmProgresso_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        SplashScreenManager1.CloseWaitForm()
    End Sub

End Class
