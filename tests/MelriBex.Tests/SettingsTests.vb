''' <summary>The settings menu, security and SystemSettingForm.</summary>
Public Class SettingsTests

    ''' <summary>Clicks the Settings menu item and answers the dialog it opens with A.</summary>
    Private Shared Function Setting(Of T As Form)(ByVal Item As ToolStripMenuItem, ByVal A As Action(Of T)) As T
        ' The click goes through Later because the menu item opens a modal dialog, and a direct
        ' PerformClick would not return until that dialog closed. Dialog(A) then runs A on the
        ' dialog of type T, and its result is handed back so a test can still read that form
        ' afterwards.
        Later(Sub() Item.PerformClick())
        Return Dialog(A)
    End Function

    <Fact>
    Public Sub GeneralAndSystemSettingsReachTheRegistryAndTheProgram()
        Dim F As MainForm = Main()
        ' Each dialog is confirmed with its OK button. The test then waits for the value to show
        ' up in the program, in the registry, or in both.
        Setting(Of GeneralSettingForm)(F.SettingGeneral, Sub(D)
                                                             D.WorkVelocity.Text = "25"
                                                             D.BOK.PerformClick()
                                                         End Sub)
        Wait(Function() F.WorkVelocity = 25)
        ' The registry returns the velocity as the text "25", not as a number.
        UI(Sub() Assert.Equal("25", MainModule.Setting.GetValue("WorkVelocity")))
        Setting(Of SystemSettingForm)(F.SettingSystem, Sub(D)
                                                           D.LengthX.Text = "1500"
                                                           D.BOK.PerformClick()
                                                       End Sub)
        Wait(Function() Status.XLength = 1500)
        Setting(Of ShortcutSettingForm)(F.SettingHotkey, Sub(D)
                                                             D.KeyboardEnabled.Checked = False
                                                             D.BOK.PerformClick()
                                                         End Sub)
        Wait(Function() Not Status.HotkeyEnabled)
        ' This puts back the hotkey flag, XLength and WorkVelocity held before the test.
        ' RefreshHotkeySetting and RefreshSetting then reload them, so none of the changes carry
        ' over into other tests.
        UI(Sub()
               Assert.Equal("False", MainModule.Setting.GetValue("HotkeyEnabled"))
               MainModule.Setting.SetValue("HotkeyEnabled", True)
               F.RefreshHotkeySetting()
               MainModule.Setting.SetValue("XLength", XLength0)
               MainModule.Setting.SetValue("WorkVelocity", WorkVelocity0)
               RefreshSetting()
           End Sub)
    End Sub

    <Fact>
    Public Sub RemoteFunctionKeyTakesTheChosenAction()
        Dim F As MainForm = Main()
        ' The first RemoteKeyForm is for F11, as its group text shows. Go Home is picked from its
        ' list of actions.
        Setting(Of RemoteKeyForm)(F.SettingRemote, Sub(D)
                                                       Assert.Equal("Function Key F11", D.Group.Text)
                                                       D.FKey.SelectedItem = "Go Home [F]"
                                                       D.OkButton.PerformClick()
                                                   End Sub)
        ' OK on the first dialog is followed by a second RemoteKeyForm. Cancel closes it, and the
        ' F11 choice is still stored.
        Dialog(Of RemoteKeyForm)(Sub(D) D.CButton.PerformClick())
        ' The literal is on the left of Equals, so a value that is still Nothing compares false
        ' instead of throwing.
        Wait(Function() "_GoHome".Equals(MainModule.Setting.GetValue("RF11")))
        ' RemoteF(0) names the F11 key, and its entry in the RemoteKey table now holds the same
        ' action that the registry holds.
        UI(Sub() Assert.Equal("_GoHome", RemoteKey(RemoteF(0))))
    End Sub

    <Fact>
    Public Sub HotKeyAndRemoteKeyRunTheirActions()
        Dim F As MainForm = Main()
        ' Ctrl+Right jogs X+ while held; the form's dialog keys (focus moves) let it pass to KeyDown.
        Dim X0 As Single = UI(Function() F.RPC.X)
        ' False from ProcessDialogKey means the form did not take Ctrl+Right as a focus move.
        ' Handle is given the protected member's name, so the key can then be fed to OnKeyDown.
        Assert.False(CBool(Handle(F, "ProcessDialogKey", Keys.Right Or Keys.Control)))
        Handle(F, "OnKeyDown", New KeyEventArgs(Keys.Right Or Keys.Control))
        ' Go Home is off while the jog runs and on again when it stops.
        Wait(Function() F.RPC.X > X0 + 0.2 AndAlso Not F.GoHome.Enabled)
        ' Releasing Right alone, without the Control flag, ends the jog. The wait sees this as
        ' XStatus going back to 0.
        Handle(F, "OnKeyUp", New KeyEventArgs(Keys.Right))
        Wait(Function() F.RPC.XStatus = 0)
        ' Key 10 of group A on the key pad is Go Home.
        UI(Sub()
               ' RemoteEnabled is written to the registry, and RefreshHotkeySetting reads it back
               ' before any key pad byte is fed.
               MainModule.Setting.SetValue("RemoteEnabled", True)
               F.RefreshHotkeySetting()
           End Sub)
        ' The line is a press and a release. 64 + 10 = 74 puts 1 in bits 7-6, which is group A as
        ' in the driver tests, and 10 in the low bits. The following 0 releases the key.
        IO.File.AppendAllText(IO.Path.Combine(Home, "keys"), (64 + 10) & " 0" & vbLf)
        ' Go Home drives X back to zero, so the wait ends once X is within 0.01 of 0.
        Wait(Function() Math.Abs(F.RPC.X) < 0.01)
    End Sub

    <Fact>
    Public Sub ExportThenImportRestoresTheSettings()
        Dim F As MainForm = Main()
        Dim File As String = IO.Path.Combine(Home, "export.rsf")
        UI(Sub() MainModule.Setting.SetValue("TraverseVelocity", 80))
        Later(Sub() F.SettingExport.PerformClick())
        FileDialog("Save As", File)
        ' Waiting for the file keeps the change to 55 from landing before the export has written
        ' 80.
        Wait(Function() IO.File.Exists(File))
        UI(Sub() MainModule.Setting.SetValue("TraverseVelocity", 55))
        Later(Sub() F.SettingImport.PerformClick())
        FileDialog("Open", File)
        Wait(Function() F.TraverseVelocity = 80)
    End Sub

    <Fact>
    Public Sub AdminPasswordIsChangedAndCheckedInTheControllerMemory()
        Dim F As MainForm = Main()
        ' A new controller has no password, so Security opens without asking.
        Later(Sub() F.SettingSecurity.PerformClick())
        ' The submit click is queued because it opens CPasswordForm modally. The SecurityForm is
        ' kept so it can be closed once the password is set.
        Dim S As SecurityForm = Dialog(Of SecurityForm)(Sub(D) Later(Sub() D.SecurePasswordSubmit.PerformClick()))
        Dialog(Of CPasswordForm)(Sub(D)
                                     D.PasswordT.Text = "1234" : D.ComfirmT.Text = "1234"
                                     D.OkButton.PerformClick()
                                 End Sub)
        ' CheckSecureCode turns true once the controller holds 1234. The same 14 is passed again
        ' when the code is reset at the end.
        Wait(Function() F.RPC.CheckSecureCode(14, 1234))
        UI(Sub()
               S.Close()
               ' Admin is cleared so that the next Security click has to ask for the password.
               Status.Admin = False
           End Sub)
        ' Lets the first dialog's modal loop end before the menu opens it again.
        Wait(Function() Not S.Visible)
        Threading.Thread.Sleep(200)
        ' Now the password is asked; a wrong one is refused, the right one gives admin rights.
        Later(Sub() F.SettingSecurity.PerformClick())
        Dialog(Of PasswordForm)(Sub(D)
                                    D.T.Text = "4321"
                                    ' OK is queued because a wrong password brings up a modal
                                    ' message box. Dialog then finds that box by its type name,
                                    ' MessageBoxForm.
                                    Later(Sub() D.OkButton.PerformClick())
                                End Sub)
        Dim Box As Form = Dialog(Of Form)(Sub(D) D.AcceptButton.PerformClick(), "MessageBoxForm")
        Wait(Function() Not Box.Visible)
        Dialog(Of PasswordForm)(Sub(D)
                                    D.T.Text = "1234"
                                    D.OkButton.PerformClick()
                                End Sub)
        Wait(Function() Status.Admin)
        Dialog(Of SecurityForm)(Sub(D) D.Close())
        ' ChangeSecureCode from 1234 to 0 takes the password off again. The next test on this
        ' controller then finds none, as this test's first step expects.
        UI(Sub() F.RPC.ChangeSecureCode(14, 1234, 0))
    End Sub

    <Fact>
    Public Sub InputPinTakesTheActionChosenInSystemSettings()
        Dim F As MainForm = Main()
        Dim S As SystemSettingForm = Setting(Of SystemSettingForm)(F.SettingSystem, Sub(D)
                                                                                       D.Axis4Tab.SelectedTab = D.SystemI
                                                                                       D.IList.Items(11).Selected = True
                                                                                       ' Setting Selected in code raises no Click event, so
                                                                                       ' PortList_Click is called through Handle with IList
                                                                                       ' as the sender.
                                                                                       Handle(D, "PortList_Click", D.IList, EventArgs.Empty)
                                                                                       Later(Sub() D.ChangeI.PerformClick())
                                                                                   End Sub)
        Dialog(Of InPortForm)(Sub(D)
                                  ' GetHotkeyIndex turns the action name into its place in the
                                  ' FKey list. The index therefore follows that list rather than a
                                  ' fixed number.
                                  D.FKey.SelectedIndex = GetHotkeyIndex("_HomeX")
                                  D.OkButton.PerformClick()
                              End Sub)
        ' Once InPortForm closes, the row shows the action's caption. OK on the settings form is
        ' what stores it.
        Wait(Function() S.IList.Items(11).SubItems(1).Text = "Home X [I]")
        UI(Sub() S.BOK.PerformClick())
        ' Row index 11 is saved as I12. HomeXPin keeps one bit per input bound to Home X: bit 12
        ' comes from this change, and bit 9 was already set.
        Wait(Function() Status.HomeXPin = (Power2(9) Or Power2(12)))
        UI(Sub() Assert.Equal("_HomeX", MainModule.Setting.GetValue("I12")))
    End Sub

    <Fact>
    Public Sub CalibrationScalesTheAxisStep()
        Dim F As MainForm = Main()
        ' X shows 100 mm from zero and 101 mm are measured on the machine. The axis pages take no
        ' change while a file is loaded.
        UI(Sub()
               F.FileClear.PerformClick()
               ' 100 is the distance the program believes X has moved from zero.
               F.RPC.X = 100
           End Sub)
        Dim S As SystemSettingForm = Setting(Of SystemSettingForm)(F.SettingSystem, Sub(D)
                                                                                       D.Axis4Tab.SelectedTab = D.AxisTabX
                                                                                       Later(Sub() D.CalibX.PerformClick())
                                                                                   End Sub)
        ' The calibration prompt is a plain Form, found by its type name. Its first TextBox takes
        ' the measured 101.
        Dialog(Of Form)(Sub(D)
                            D.Controls.OfType(Of TextBox).First.Text = "101"
                            D.AcceptButton.PerformClick()
                        End Sub, "Form")
        ' The new step is the old step scaled by measured over shown, 101 / 100. The result 0.0101
        ' fits a step of 0.01 before calibration and is compared as the Single's text.
        Wait(Function() S.StepX.Text = CStr(0.0101!))
        UI(Sub() S.BOK.PerformClick())
        ' The controller's step is compared within a tolerance rather than exactly.
        Wait(Function() Math.Abs(F.RPC.XStep - 0.0101) < 0.000001)
        UI(Sub()
               MainModule.Setting.SetValue("StepX", StepX0)
               F.RefreshSystemSetting(False)
           End Sub)
    End Sub

End Class
