''' <summary>
''' Checks OptionForm against RegistryIO in both directions. Loading must show the stored values in
''' the controls: a stored wait time of 90 shows as 60, and the saved display is selected with its
''' device string in the combo text. OK must write the changed controls back and hide the form. When
''' the stored display name matches no screen, the combo has no selection, and OK then shows exactly
''' one message box, keeps the form visible and leaves the stored cursor and display values as they
''' were.
''' </summary>
Public Class OptionFormTests
    Inherits TestBase

    <Fact>
    Public Sub LoadFillsTheControlsAndOkSavesThem()
        Dim second As String = DisplayDevice.GetTrimmedDeviceName(Screen.AllScreens(Screen.AllScreens.Length - 1))
        RegistryIO.Option_ShowFullOption = True
        RegistryIO.Option_StartUpMinimized = True
        RegistryIO.Option_MouseCursor = False
        RegistryIO.Option_AutoPlayWaitTime = 90
        RegistryIO.Option_DisplayDeviceName = second
        RegistryIO.ImageSettings_SizeMode = "Stretch"
        RegistryIO.ImageSettings_InterpolationMode = "Bicubic"

        Using f As New OptionForm
            f.Show()
            Assert.True(f.GroupBox3.Visible)
            Assert.True(f.EnabledStartUpMinimizedCheckBox.Checked)
            Assert.False(f.EnabledMouseCursorCheckBox.Checked)
            Assert.Equal(60D, f.WaitTimeNumericUpDown.Value)
            Assert.Equal(second, f.DisplayDeviceComboBox.SelectedValue)
            Assert.Equal(Screen.AllScreens.Length, f.DisplayDeviceComboBox.Items.Count)
            Assert.Contains(DisplayDevice.GetDeviceString(second), f.DisplayDeviceComboBox.Text)
            Assert.Equal("Stretch", f.ImageSizeModeComboBox.SelectedItem)
            Assert.Equal("Bicubic", f.ImageInterpolationModeComboBox.SelectedItem)

            f.EnabledMouseCursorCheckBox.Checked = True
            f.WaitTimeNumericUpDown.Value = 5
            f.DisplayDeviceComboBox.SelectedIndex = 0
            f.ImageSizeModeComboBox.SelectedItem = "FixedAspectRatio"
            f.OKButton.PerformClick()
            Assert.False(f.Visible)
        End Using
        Assert.True(RegistryIO.Option_MouseCursor)
        Assert.Equal(5, RegistryIO.Option_AutoPlayWaitTime)
        Assert.Equal(DisplayDevice.GetTrimmedDeviceName(Screen.AllScreens(0)), RegistryIO.Option_DisplayDeviceName)
        Assert.Equal("FixedAspectRatio", RegistryIO.ImageSettings_SizeMode)
    End Sub

    <Fact>
    Public Sub OkWithNoDisplayChosenSavesNothing()
        RegistryIO.Option_MouseCursor = False
        RegistryIO.Option_DisplayDeviceName = "NoSuchDisplay"

        Using f As New OptionForm, closer As New FormCloser(AddressOf IsMessageBox)
            f.Show()
            Assert.Equal(-1, f.DisplayDeviceComboBox.SelectedIndex)
            f.EnabledMouseCursorCheckBox.Checked = True
            f.OKButton.PerformClick()
            Assert.Single(closer.Closed)
            Assert.True(f.Visible)
        End Using
        Assert.False(RegistryIO.Option_MouseCursor)
        Assert.Equal("NoSuchDisplay", RegistryIO.Option_DisplayDeviceName)
    End Sub

End Class
