<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionForm))
        Me.OKButton = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ImageInterpolationModeComboBox = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ImageSizeModeComboBox = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.EnabledShowFullOptionCheckBox = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.DisplayDeviceComboBox = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.WaitTimeNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.EnabledRandomStartCheckBox = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.EnabledMouseCursorCheckBox = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.EnabledAutoStartUpCheckBox = New System.Windows.Forms.CheckBox
        Me.EnabledStartUpMinimizedCheckBox = New System.Windows.Forms.CheckBox
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.WaitTimeNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(169, 298)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(96, 24)
        Me.OKButton.TabIndex = 17
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ImageInterpolationModeComboBox)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.ImageSizeModeComboBox)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 218)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(256, 72)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Image Settings"
        '
        'ImageInterpolationModeComboBox
        '
        Me.ImageInterpolationModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ImageInterpolationModeComboBox.FormattingEnabled = True
        Me.ImageInterpolationModeComboBox.Items.AddRange(New Object() {"Bilinear", "Bicubic", "NearestNeighbor", "HighQualityBilinear", "HighQualityBicubic"})
        Me.ImageInterpolationModeComboBox.Location = New System.Drawing.Point(120, 42)
        Me.ImageInterpolationModeComboBox.Name = "ImageInterpolationModeComboBox"
        Me.ImageInterpolationModeComboBox.Size = New System.Drawing.Size(128, 20)
        Me.ImageInterpolationModeComboBox.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 20)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Interpolation Mode:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageSizeModeComboBox
        '
        Me.ImageSizeModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ImageSizeModeComboBox.FormattingEnabled = True
        Me.ImageSizeModeComboBox.Items.AddRange(New Object() {"FixedAspectRatio", "Stretch"})
        Me.ImageSizeModeComboBox.Location = New System.Drawing.Point(120, 16)
        Me.ImageSizeModeComboBox.Name = "ImageSizeModeComboBox"
        Me.ImageSizeModeComboBox.Size = New System.Drawing.Size(128, 20)
        Me.ImageSizeModeComboBox.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Size Mode:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EnabledShowFullOptionCheckBox
        '
        Me.EnabledShowFullOptionCheckBox.AutoSize = True
        Me.EnabledShowFullOptionCheckBox.Location = New System.Drawing.Point(8, 302)
        Me.EnabledShowFullOptionCheckBox.Name = "EnabledShowFullOptionCheckBox"
        Me.EnabledShowFullOptionCheckBox.Size = New System.Drawing.Size(120, 16)
        Me.EnabledShowFullOptionCheckBox.TabIndex = 16
        Me.EnabledShowFullOptionCheckBox.Text = "すべての設定を表示"
        Me.EnabledShowFullOptionCheckBox.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DisplayDeviceComboBox)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.WaitTimeNumericUpDown)
        Me.GroupBox2.Controls.Add(Me.EnabledRandomStartCheckBox)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.EnabledMouseCursorCheckBox)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 80)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(256, 130)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "パターン表示設定"
        '
        'DisplayDeviceComboBox
        '
        Me.DisplayDeviceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DisplayDeviceComboBox.FormattingEnabled = True
        Me.DisplayDeviceComboBox.Location = New System.Drawing.Point(16, 100)
        Me.DisplayDeviceComboBox.Name = "DisplayDeviceComboBox"
        Me.DisplayDeviceComboBox.Size = New System.Drawing.Size(232, 20)
        Me.DisplayDeviceComboBox.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 19)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "表示するディスプレイ:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'WaitTimeNumericUpDown
        '
        Me.WaitTimeNumericUpDown.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.WaitTimeNumericUpDown.Location = New System.Drawing.Point(145, 60)
        Me.WaitTimeNumericUpDown.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.WaitTimeNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.WaitTimeNumericUpDown.Name = "WaitTimeNumericUpDown"
        Me.WaitTimeNumericUpDown.Size = New System.Drawing.Size(40, 19)
        Me.WaitTimeNumericUpDown.TabIndex = 7
        Me.WaitTimeNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.WaitTimeNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'EnabledRandomStartCheckBox
        '
        Me.EnabledRandomStartCheckBox.AutoSize = True
        Me.EnabledRandomStartCheckBox.Location = New System.Drawing.Point(16, 40)
        Me.EnabledRandomStartCheckBox.Name = "EnabledRandomStartCheckBox"
        Me.EnabledRandomStartCheckBox.Size = New System.Drawing.Size(223, 16)
        Me.EnabledRandomStartCheckBox.TabIndex = 6
        Me.EnabledRandomStartCheckBox.Text = "自動表示の開始コンテンツをランダムにする"
        Me.EnabledRandomStartCheckBox.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 19)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "自動表示までの待ち時間:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EnabledMouseCursorCheckBox
        '
        Me.EnabledMouseCursorCheckBox.AutoSize = True
        Me.EnabledMouseCursorCheckBox.Location = New System.Drawing.Point(16, 20)
        Me.EnabledMouseCursorCheckBox.Name = "EnabledMouseCursorCheckBox"
        Me.EnabledMouseCursorCheckBox.Size = New System.Drawing.Size(141, 16)
        Me.EnabledMouseCursorCheckBox.TabIndex = 5
        Me.EnabledMouseCursorCheckBox.Text = "マウスカーソルを表示する"
        Me.EnabledMouseCursorCheckBox.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(187, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 19)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "分"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.EnabledAutoStartUpCheckBox)
        Me.GroupBox1.Controls.Add(Me.EnabledStartUpMinimizedCheckBox)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(256, 64)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "全般設定"
        '
        'EnabledAutoStartUpCheckBox
        '
        Me.EnabledAutoStartUpCheckBox.AutoSize = True
        Me.EnabledAutoStartUpCheckBox.Location = New System.Drawing.Point(16, 20)
        Me.EnabledAutoStartUpCheckBox.Name = "EnabledAutoStartUpCheckBox"
        Me.EnabledAutoStartUpCheckBox.Size = New System.Drawing.Size(180, 16)
        Me.EnabledAutoStartUpCheckBox.TabIndex = 2
        Me.EnabledAutoStartUpCheckBox.Text = "Windows起動時に自動起動する"
        Me.EnabledAutoStartUpCheckBox.UseVisualStyleBackColor = True
        '
        'EnabledStartUpMinimizedCheckBox
        '
        Me.EnabledStartUpMinimizedCheckBox.AutoSize = True
        Me.EnabledStartUpMinimizedCheckBox.Location = New System.Drawing.Point(16, 40)
        Me.EnabledStartUpMinimizedCheckBox.Name = "EnabledStartUpMinimizedCheckBox"
        Me.EnabledStartUpMinimizedCheckBox.Size = New System.Drawing.Size(124, 16)
        Me.EnabledStartUpMinimizedCheckBox.TabIndex = 3
        Me.EnabledStartUpMinimizedCheckBox.Text = "起動時に最小化する"
        Me.EnabledStartUpMinimizedCheckBox.UseVisualStyleBackColor = True
        '
        'OptionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(272, 329)
        Me.Controls.Add(Me.EnabledShowFullOptionCheckBox)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "オプション"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.WaitTimeNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ImageInterpolationModeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ImageSizeModeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents EnabledShowFullOptionCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents EnabledMouseCursorCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents WaitTimeNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents EnabledStartUpMinimizedCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EnabledAutoStartUpCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents EnabledRandomStartCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents DisplayDeviceComboBox As System.Windows.Forms.ComboBox
End Class
