''' <summary>
''' Wait form whose caption and description overrides also push the text into the embedded progress
''' panel, which resizes its height to fit. Commands pass to the base class unchanged.
''' </summary>
Public Class WaitForm1

#Region "#Enums(common for all splash screen templates)"
    'This Enum should contain constants to be used within the SplashScreenManager.SendCommand method to specify options
    Public Enum WaitFormCommand
        SomeCommandId
    End Enum
#End Region

    Public Sub New()
        InitializeComponent()
        ProgressPanel2.AutoHeight = True
    End Sub

    Public Overrides Sub SetCaption(ByVal caption As String)
        MyBase.SetCaption(caption)
        Me.ProgressPanel2.Caption = caption
    End Sub
    Public Overrides Sub SetDescription(ByVal description As String)
        MyBase.SetDescription(description)
        Me.ProgressPanel2.Description = description
    End Sub
    Public Overrides Sub ProcessCommand(ByVal cmd As [Enum], ByVal arg As Object)
        MyBase.ProcessCommand(cmd, arg)
    End Sub
End Class
