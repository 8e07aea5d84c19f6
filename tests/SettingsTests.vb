''' <summary>
''' Checks that the settings return to their defaults after a reset, are stored by Save, and are
''' read back by a fresh instance. The second test runs the real program on its own thread, changes
''' settings on the form's thread and closes the main form, then expects the values to be stored on
''' shutdown. Both tests start from ResetSettings and share the one persisted store.
''' </summary>
Public Class SettingsTests
    
    ' Under Mono, Reset() brings back the defaults only once the instance has read its values.
    Private Shared Function ResetSettings() As My.MySettings
        Dim settings As New My.MySettings()
        ' The value is never used; only the read matters.
        Dim loaded = settings.AutoHide
        settings.Reset()
        Return settings
    End Function
    
    <Fact>
    Public Sub SettingsResetSaveAndReadBack()
        Dim settings = ResetSettings()
        ' AutoHide goes through CStr so that one string array can hold all five values.
        Assert.Equal({"", "", "", "", "0"}, {settings.SetF9, settings.SetF10, settings.SetF11, settings.SetF12, CStr(settings.AutoHide)})
        settings.SetF9 = "a" : settings.SetF10 = "b" : settings.SetF11 = "c" : settings.SetF12 = "d" : settings.AutoHide = 7
        settings.Save()
        ' A new instance reads the stored values, not the other instance's memory.
        Dim again As New My.MySettings()
        Assert.Equal({"a", "b", "c", "d", "7"}, {again.SetF9, again.SetF10, again.SetF11, again.SetF12, CStr(again.AutoHide)})
    End Sub
    
    <Fact>
    Public Sub MainWindowSavesSettingsOnClose()
        ResetSettings()
        Dim failure As Exception = Nothing
        Dim main As New Thread(Sub()
                                   Try
                                       My.MyApplication.Main(New String() {})
                                   Catch ex As Exception
                                       failure = ex
                                   End Try
                               End Sub)
        ' Windows Forms needs a single-threaded apartment.
        main.SetApartmentState(ApartmentState.STA)
        main.Start()
        ' The wait also ends if Main exits early; the message then carries any caught exception.
        Assert.True(SpinWait.SpinUntil(Function() Application.OpenForms.Count > 0 OrElse Not main.IsAlive, 30000) AndAlso main.IsAlive, "no main form " & failure?.ToString())
        Dim form As Form = Application.OpenForms(0)
        ' Forms must be touched on their own thread, so the changes are queued there.
        form.BeginInvoke(New MethodInvoker(Sub()
                                               My.Settings.SetF9 = "x"
                                               My.Settings.AutoHide = 5
                                               form.Close()
                                           End Sub))
        Assert.True(main.Join(30000), "program did not end")
        Dim again As New My.MySettings()
        Assert.Equal("x", again.SetF9)
        Assert.Equal(5, again.AutoHide)
    End Sub
End Class
