''' <summary>
''' Runs the application's startup path, closes its first open form once the message loop goes idle,
''' and checks that a form appeared and that settings saving was attempted.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub RunShowsMainWindowAndSavesSettingsWhenItCloses()
        Dim saved As Boolean = False
        AddHandler Global.My.Settings.SettingsSaving,
            Sub(sender, e)
                saved = True
                ' Cancelling stops the settings from actually being saved while still recording
                ' the attempt.
                e.Cancel = True
            End Sub
        Dim shown As Boolean = False
        Dim closeMainWindow As EventHandler =
            Sub(sender, e)
                If Application.OpenForms.Count > 0 Then
                    shown = True
                    Application.OpenForms(0).Close()
                End If
            End Sub
        AddHandler Application.Idle, closeMainWindow
        Global.My.Application.Run(New String() {})
        ' Run blocks until the application shuts down, so the Idle handler is removed only
        ' afterwards, which keeps it from firing in later tests.
        RemoveHandler Application.Idle, closeMainWindow
        Assert.True(shown)
        Assert.True(saved)
    End Sub
End Class
