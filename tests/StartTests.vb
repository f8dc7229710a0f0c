''' <summary>
''' Runs the application twice, counting settings-save events, to check that closing the main window
''' saves settings only while SaveMySettingsOnExit is on.
''' </summary>
Public Class StartTests

    <Test>
    Public Sub MainWindowClosesAndSettingsAreSavedOnlyWhenSaveMySettingsOnExit()
        Dim saves As Integer = 0
        AddHandler Global.My.MySettings.Default.SettingsSaving, Sub() saves += 1
        ' Closing the first open form whenever the message loop goes idle ends each Run call, so
        ' the test does not block.
        AddHandler System.Windows.Forms.Application.Idle, Sub() System.Windows.Forms.Application.OpenForms(0).Close()
        Dim application = Global.My.MyProject.Application

        application.Run(New String() {})
        Assert.AreEqual(1, saves)

        application.SaveMySettingsOnExit = False
        application.Run(New String() {})
        ' The count stays at one because the second run, with saving turned off, raises no save.
        Assert.AreEqual(1, saves)
    End Sub
End Class
