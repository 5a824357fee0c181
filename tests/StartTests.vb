''' <summary>
''' Runs the application with no arguments, lets a 200 ms timer close its first open form, then
''' checks that the form was disposed and the settings-saving event fired exactly once.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub RunOpensMainFormAndSavesSettingsOnExit()
        Dim opened As Global.System.Windows.Forms.Form = Nothing
        Dim saves = 0
        AddHandler Global.My.Settings.SettingsSaving, Sub() saves += 1
        Dim timer As New Global.System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' Stopping first keeps the handler to one tick, and Run blocks
                                   ' until this close ends the application.
                                   timer.Stop()
                                   opened = Global.My.Application.OpenForms(0)
                                   opened.Close()
                               End Sub
        timer.Start()
        Global.My.Application.Run(New String() {})
        Assert.NotNull(opened)
        Assert.True(opened.IsDisposed)
        Assert.Equal(1, saves)
    End Sub
End Class
