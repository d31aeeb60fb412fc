<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlayPatternForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PlayPatternForm))
        Me.StartUpTimer = New System.Windows.Forms.Timer(Me.components)
        Me.PlayTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ImagePlayer = New System.Windows.Forms.PictureBox()
        Me.ErrorMessageLabel = New System.Windows.Forms.Label()
        Me.MoviePlayer = New AxWMPLib.AxWindowsMediaPlayer()
        CType(Me.ImagePlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MoviePlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StartUpTimer
        '
        '
        'PlayTimer
        '
        '
        'ImagePlayer
        '
        Me.ImagePlayer.ErrorImage = Nothing
        Me.ImagePlayer.InitialImage = Nothing
        Me.ImagePlayer.Location = New System.Drawing.Point(56, 8)
        Me.ImagePlayer.Margin = New System.Windows.Forms.Padding(0)
        Me.ImagePlayer.Name = "ImagePlayer"
        Me.ImagePlayer.Size = New System.Drawing.Size(100, 50)
        Me.ImagePlayer.TabIndex = 8
        Me.ImagePlayer.TabStop = False
        Me.ImagePlayer.Visible = False
        '
        'ErrorMessageLabel
        '
        Me.ErrorMessageLabel.AutoEllipsis = True
        Me.ErrorMessageLabel.BackColor = System.Drawing.Color.Blue
        Me.ErrorMessageLabel.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ErrorMessageLabel.ForeColor = System.Drawing.Color.White
        Me.ErrorMessageLabel.Location = New System.Drawing.Point(8, 8)
        Me.ErrorMessageLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.ErrorMessageLabel.Name = "ErrorMessageLabel"
        Me.ErrorMessageLabel.Size = New System.Drawing.Size(38, 12)
        Me.ErrorMessageLabel.TabIndex = 9
        Me.ErrorMessageLabel.Visible = False
        '
        'MoviePlayer
        '
        Me.MoviePlayer.Enabled = True
        Me.MoviePlayer.Location = New System.Drawing.Point(168, 8)
        Me.MoviePlayer.Margin = New System.Windows.Forms.Padding(0)
        Me.MoviePlayer.Name = "MoviePlayer"
        Me.MoviePlayer.OcxState = CType(resources.GetObject("MoviePlayer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MoviePlayer.Size = New System.Drawing.Size(75, 23)
        Me.MoviePlayer.TabIndex = 10
        Me.MoviePlayer.Visible = False
        '
        'PlayPatternForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.ControlBox = False
        Me.Controls.Add(Me.MoviePlayer)
        Me.Controls.Add(Me.ErrorMessageLabel)
        Me.Controls.Add(Me.ImagePlayer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PlayPatternForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "e-haSaver"
        CType(Me.ImagePlayer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MoviePlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StartUpTimer As System.Windows.Forms.Timer
    Friend WithEvents PlayTimer As System.Windows.Forms.Timer
    Friend WithEvents ImagePlayer As System.Windows.Forms.PictureBox
    Friend WithEvents ErrorMessageLabel As System.Windows.Forms.Label
    Friend WithEvents MoviePlayer As AxWMPLib.AxWindowsMediaPlayer

End Class
