Imports System.Windows.Forms
Imports Trips

''' <summary>
''' Each test changes settings only inside Try and restores them in Finally, so a failed assertion
''' leaves Role, FixCurve and Speed_Scale as the other tests expect.
''' </summary>
Public Class StartTests
    ' Signs in through Login's own button with the given edition and password, and hands the main
    ' window it opened (Nothing if none) to check; returns the messages shown.
    Private Shared Function SignIn(role As Integer, password As String, check As Action(Of Form_Main)) As List(Of String)
        Dim settings = Global.Trips.My.MySettings.Default
        Dim saved = settings.Role
        settings.Role = role
        Try
            Return RunUI(Sub()
                             Dim login As New Login
                             login.Show()
                             login.MaskedTextBox1.Text = password
                             login.Btn_Login.PerformClick()
                             Dim main = Application.OpenForms.OfType(Of Form_Main)().FirstOrDefault()
                             ' Login stays visible exactly when no main window opened, so a
                             ' refused sign-in leaves the user on Login.
                             Assert.Equal(main Is Nothing, login.Visible)
                             check(main)
                         End Sub)
        Finally
            settings.Role = saved
        End Try
    End Function

    <Fact>
    Public Sub Wrong_password_is_refused_and_the_right_one_opens_the_main_window()
        ' Role 5 with a wrong password gives one message and no main window.
        Assert.Equal({"密碼錯誤，請重新確認。"}, SignIn(5, "wrong", Sub(main) Assert.Null(main)))
        Assert.Empty(SignIn(5, Global.Trips.My.MySettings.Default.Password_Admin,
                            Sub(main)
                                Assert.True(main.Visible)
                                Assert.True(main.System_ToolStrip.Available)
                            End Sub))
        ' Checked after a Role 5 sign-in, which sets this module-level edition name.
        Assert.Equal("Trips P2", Trips_Module.TripsTypeName1)
    End Sub

    <Fact>
    Public Sub S_edition_needs_no_password_and_hides_its_menus()
        Assert.Empty(SignIn(0, "wrong", Sub(main)
                                            Assert.False(main.System_ToolStrip.Available)
                                            Assert.False(main.Update_ToolStrip.Available)
                                            Assert.False(main.Btn_Curve2.Visible)
                                        End Sub))
        ' Role 0 signed in even with a wrong password, and the edition name follows the role.
        Assert.Equal("Trips S", Trips_Module.TripsTypeName1)
    End Sub

    <Fact>
    Public Sub F11_and_F12_set_the_speed_scale_when_FixCurve_is_1()
        Dim settings = Global.Trips.My.MySettings.Default
        Dim saved = {settings.FixCurve, settings.Speed_Scale}
        settings.FixCurve = 1
        Try
            ' OnKeyDown is protected on Form, so it is reached by reflection; invoking the virtual
            ' method still runs Form_Main's override.
            Dim press = Sub(main As Form_Main, key As Keys)
                            GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(main, {New KeyEventArgs(key)})
                        End Sub
            ' With the right password, sign-in itself shows nothing, so the two messages come from
            ' the presses, F12 then F11, each naming the scale it sets.
            Assert.Equal({"0.92", "1"}, SignIn(5, settings.Password_Admin,
                                               Sub(main)
                                                   press(main, Keys.F12)
                                                   Assert.Equal(0.92, settings.Speed_Scale)
                                                   press(main, Keys.F11)
                                               End Sub))
            ' Read after the window is gone, since Speed_Scale is a setting and outlives it.
            Assert.Equal(1.0, settings.Speed_Scale)
        Finally
            settings.FixCurve = saved(0)
            settings.Speed_Scale = saved(1)
            ' Save writes the restored values back, so the stored user settings keep their earlier
            ' FixCurve and Speed_Scale.
            settings.Save()
        End Try
    End Sub
End Class
