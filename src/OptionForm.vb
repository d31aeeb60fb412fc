''' <summary>
''' Options dialog that loads saved settings from RegistryIO into its controls when it opens and
''' writes them back when OK is clicked, then closes. Before saving, the OK handler checks that the
''' display and both image-setting combo boxes have a selection. ShowFullOption switches the dialog
''' between a compact and an expanded layout by resizing the form, moving the OK button and the
''' checkbox, and toggling GroupBox3. It runs on load and again each time the show-full checkbox
''' changes.
''' </summary>
Public Class OptionForm

    Private Sub OptionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '全般設定
        Me.EnabledShowFullOptionCheckBox.Checked = RegistryIO.Option_ShowFullOption
        ' If the stored value matches the checkbox's current state, CheckedChanged does not fire,
        ' so the layout is applied here directly.
        ShowFullOption(Me.EnabledShowFullOptionCheckBox.Checked)
        Me.EnabledAutoStartUpCheckBox.Checked = RegistryIO.Option_AutoStartUp
        Me.EnabledStartUpMinimizedCheckBox.Checked = RegistryIO.Option_StartUpMinimized

        'パターン表示設定
        Me.EnabledMouseCursorCheckBox.Checked = RegistryIO.Option_MouseCursor
        Me.EnabledRandomStartCheckBox.Checked = RegistryIO.Option_AutoPlayRandomStart
        Me.WaitTimeNumericUpDown.Value = RegistryIO.Option_AutoPlayWaitTime

        With Me.DisplayDeviceComboBox
            Dim dataSource As New ArrayList
            Dim maxWidth As Single
            Using g As Graphics = .CreateGraphics()
                For Each displayDev As Screen In Screen.AllScreens
                    ' Static initializes once per form instance and keeps its value across loop
                    ' iterations. With the increment below, entries are numbered "1. ", "2. " and
                    ' so on in Screen.AllScreens order.
                    Static num As Integer = 1
                    Dim deviceName As String = DisplayDevice.GetTrimmedDeviceName(displayDev)
                    Dim displayString As String = num & ". " & DisplayDevice.GetDeviceString(deviceName)
                    If displayDev.Primary Then
                        displayString &= " - メインディスプレイ"
                    End If
                    ' The key holds the label and the value holds the trimmed device name,
                    ' matching DisplayMember "Key" and ValueMember "Value" below.
                    dataSource.Add(New DictionaryEntry(displayString, deviceName))
                    maxWidth = Math.Max(maxWidth, g.MeasureString(displayString, .Font).Width)
                    num += 1
                Next
                .DataSource = dataSource
                .DisplayMember = "Key"
                .ValueMember = "Value"
                ' The drop-down is made as wide as the widest label plus one space, rounded up.
                ' For example, 180.4 + 4.0 gives 185.
                .DropDownWidth = CInt(Math.Ceiling(maxWidth + g.MeasureString(" ", .Font).Width))
                ' If the stored name matches no current screen, the combo box is left with no
                ' selection, and OKButton_Click then rejects it.
                .SelectedValue = RegistryIO.Option_DisplayDeviceName
            End Using
        End With

        'Image Settings項目
        Me.ImageSizeModeComboBox.SelectedItem = RegistryIO.ImageSettings_SizeMode
        Me.ImageInterpolationModeComboBox.SelectedItem = RegistryIO.ImageSettings_InterpolationMode

    End Sub

    Private Sub EnabledShowFullOptionCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnabledShowFullOptionCheckBox.CheckedChanged
        ShowFullOption(Me.EnabledShowFullOptionCheckBox.Checked)
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click

        ' The checks run in order. The first failure warns the user, focuses the control, and
        ' returns before anything is saved.
        If Me.DisplayDeviceComboBox.SelectedIndex = -1 Then
            MessageBox.Show("パターン表示設定 の 表示するディスプレイ を設定してください。", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DisplayDeviceComboBox.Focus()
            Exit Sub
        End If

        If Me.ImageSizeModeComboBox.SelectedIndex = -1 Then
            MessageBox.Show("Image Settings の Size Mode を設定してください。", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Setting Checked raises CheckedChanged, which switches to the expanded layout before
            ' focus moves to the combo box.
            Me.EnabledShowFullOptionCheckBox.Checked = True
            Me.ImageSizeModeComboBox.Focus()
            Exit Sub
        End If

        If Me.ImageInterpolationModeComboBox.SelectedIndex = -1 Then
            MessageBox.Show("Image Settings の Interpolation Mode を設定してください。", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.EnabledShowFullOptionCheckBox.Checked = True
            Me.ImageInterpolationModeComboBox.Focus()
            Exit Sub
        End If

        RegistryIO.Option_ShowFullOption = Me.EnabledShowFullOptionCheckBox.Checked

        RegistryIO.Option_AutoStartUp = Me.EnabledAutoStartUpCheckBox.Checked
        RegistryIO.Option_StartUpMinimized = Me.EnabledStartUpMinimizedCheckBox.Checked

        RegistryIO.Option_MouseCursor = Me.EnabledMouseCursorCheckBox.Checked
        RegistryIO.Option_AutoPlayRandomStart = Me.EnabledRandomStartCheckBox.Checked
        ' NumericUpDown.Value is a Decimal. Convert.ToInt32 rounds it to the nearest integer, with
        ' ties going to the even number.
        RegistryIO.Option_AutoPlayWaitTime = Convert.ToInt32(Me.WaitTimeNumericUpDown.Value)
        RegistryIO.Option_DisplayDeviceName = Me.DisplayDeviceComboBox.SelectedValue.ToString

        RegistryIO.ImageSettings_SizeMode = Me.ImageSizeModeComboBox.SelectedItem.ToString
        RegistryIO.ImageSettings_InterpolationMode = Me.ImageInterpolationModeComboBox.SelectedItem.ToString

        Me.Close()

    End Sub

    ''' <summary>
    ''' The expanded layout is 80 px taller than the compact one. The OK button moves down the same
    ''' 80 px, and the checkbox always sits 4 px below the OK button's top.
    ''' </summary>
    Private Sub ShowFullOption(ByVal flag As Boolean)
        If flag Then
            Me.Height = 358
            Me.OKButton.Top = 298
            Me.EnabledShowFullOptionCheckBox.Top = 302
            Me.GroupBox3.Visible = True
        Else
            Me.Height = 278
            Me.OKButton.Top = 218
            Me.EnabledShowFullOptionCheckBox.Top = 222
            Me.GroupBox3.Visible = False
        End If
    End Sub

End Class
